// The tests on the host stand-in's company database (stubs/SimplyHost): the C# test projects link this one file.
using System;
using System.Data;
using System.Data.Odbc;
using LorriTo.DataAccess;
using Sage.DALRONO.RALNONO.Framework.DataAccess;
using Xunit;

/// <summary>
/// The host's start-up for the tests: a company database of the test project's own (named after it), made
/// afresh each run from the host stand-in's schema file.
/// </summary>
public class CompanyFixture
{
    public CompanyFixture()
    {
        CompanyDatabaseTest.Create("simply_" + typeof(CompanyFixture).Assembly.GetName().Name.Replace(".", "_").ToLowerInvariant());
    }
}

[CollectionDefinition("company")]
public class CompanyCollection : ICollectionFixture<CompanyFixture>
{
}

public abstract class CompanyDatabaseTest
{
    /// <summary>
    /// Drops the company database, creates it again from the host stand-in's schema file and opens it
    /// through its ConnectionManager.
    /// </summary>
    public static void Create(string database)
    {
        string server = Environment.GetEnvironmentVariable("MARIADB_HOST") ?? "127.0.0.1";
        using (OdbcConnection connection = new OdbcConnection("Driver={MariaDB Unicode};Server=" + server + ";Uid=enterprise;Pwd=enterprise;"))
        using (OdbcCommand drop = new OdbcCommand("DROP DATABASE IF EXISTS " + database, connection))
        {
            connection.Open();
            drop.ExecuteNonQuery();
        }
        ConnectionManager.Instance.CreateCompany(new ConnectionParameters(server, database, "enterprise", "enterprise"), ConnectionManager.SchemaFile);
    }

    protected static void Execute(string sql)
    {
        using (DbOperationContext operation = ConnectionManager.Instance.GetOperationContext(true))
        using (IDbCommand command = operation.CreateCommand(sql))
        {
            command.ExecuteNonQuery();
        }
    }

    /// <summary>Each ? of the query takes the next of the values as a parameter.</summary>
    protected static object Scalar(string sql, params object[] values)
    {
        using (DbOperationContext operation = ConnectionManager.Instance.GetOperationContext(true))
        using (IDbCommand command = operation.CreateCommand(sql))
        {
            foreach (object value in values)
            {
                IDbDataParameter parameter = command.CreateParameter();
                parameter.Value = value;
                command.Parameters.Add(parameter);
            }
            return command.ExecuteScalar();
        }
    }
}
