using System;
using System.Data;
using System.Data.Odbc;
using System.IO;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace LorriTo.Tests
{
    /// <summary>
    /// A company database of the host program with its file-version table, made from the table's
    /// definition in the verifier's reference schema (019), and a user who may open the company
    /// database but read none of its tables.
    /// </summary>
    public class CompanyFixture : IDisposable
    {
        public const string Server = "Driver={MariaDB Unicode};Server=127.0.0.1;Port=3306;Uid=enterprise;Pwd=enterprise";
        public const string Database = "lorrito_company_tests";
        public const string ConnectionString = Server + ";Database=" + Database;
        public const string NoRightsConnectionString = "Driver={MariaDB Unicode};Server=127.0.0.1;Port=3306;Uid=lorrito_norights;Pwd=norights;Database=" + Database;

        public CompanyFixture()
        {
            DataSet schema = new DataSet();
            schema.ReadXmlSchema(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "15001CAN.xsd"));
            DataTable fileVer = schema.Tables["tFileVer"];
            string columns = "";
            foreach (DataColumn column in fileVer.Columns)
            {
                columns += (columns == "" ? "" : ", ") + column.ColumnName + (column.DataType == typeof(short) ? " SMALLINT" : " INT");
            }

            Execute(Server, "DROP DATABASE IF EXISTS " + Database);
            Execute(Server, "CREATE DATABASE " + Database);
            Execute(ConnectionString, "CREATE TABLE tFileVer (" + columns + ")");
            Execute(ConnectionString, "INSERT INTO tFileVer (nVers, nDataType) VALUES (19001, 1)");
            Execute(Server, "DROP USER IF EXISTS 'lorrito_norights'@'localhost', 'lorrito_norights'@'127.0.0.1'");
            foreach (string host in new[] { "localhost", "127.0.0.1" })
            {
                Execute(Server, "CREATE USER 'lorrito_norights'@'" + host + "' IDENTIFIED BY 'norights'");
                Execute(Server, "GRANT INSERT ON " + Database + ".* TO 'lorrito_norights'@'" + host + "'");
            }
        }

        public static void Execute(string connectionString, string sql)
        {
            using (OdbcConnection conn = new OdbcConnection(connectionString))
            {
                conn.Open();
                new OdbcCommand(sql, conn).ExecuteNonQuery();
            }
        }

        public void Dispose()
        {
            Execute(Server, "DROP USER IF EXISTS 'lorrito_norights'@'localhost', 'lorrito_norights'@'127.0.0.1'");
        }
    }

    [CollectionDefinition("Company")]
    public class CompanyCollection : ICollectionFixture<CompanyFixture>
    {
    }
}
