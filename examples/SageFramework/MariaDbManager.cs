// The host program's part of the framework: the DbManager the framework asks for through
// DbManager.Instance, here MariaDB through unixODBC and the "MariaDB Unicode" driver.
using System;
using System.Data;
using System.Data.Odbc;
using System.IO;
using Sage.DALRONO.RALNONO.Framework.DataAccess;

namespace SageFramework
{
    public class MariaDbManager : DbManager
    {
        public MariaDbManager()
        {
            SetSingleton(this);
            MariaDbParamsHelper.Install();
        }

        /// <summary>
        /// Creates the database if it is missing, with the tables of the given schema file,
        /// then makes it the default database.
        /// </summary>
        public void OpenDatabase(ConnectionParameters parameters, string schemaFile)
        {
            ConnectionParameters server = new ConnectionParameters(parameters.Server, "", parameters.User, parameters.Password);
            BuildConnectionString(server);
            using (DbOperationContext operation = GetOperationContext(true, server))
            using (IDbCommand command = operation.CreateCommand("CREATE DATABASE IF NOT EXISTS `" + parameters.Database + "`"))
            {
                command.ExecuteNonQuery();
            }
            SetDefaultDatabase(parameters);
            using (DbOperationContext operation = GetOperationContext(true))
            {
                foreach (string statement in File.ReadAllText(schemaFile).Split(';'))
                {
                    if (statement.Trim().Length > 0)
                    {
                        using (IDbCommand command = operation.CreateCommand(statement))
                        {
                            command.ExecuteNonQuery();
                        }
                    }
                }
            }
        }

        protected override void BuildConnectionString(ConnectionParameters parameters)
        {
            parameters.ConnectionString = string.Format("Driver={{MariaDB Unicode}};Server={0};Database={1};Uid={2};Pwd={3};",
                parameters.Server, parameters.Database, parameters.User, parameters.Password);
        }

        public override DbOperationContext GetOperationContext(bool openConnection)
        {
            return Open(new OdbcConnection(DefaultConnectionString), openConnection);
        }

        public override DbOperationContext GetOperationContext(bool openConnection, ConnectionParameters parameters)
        {
            return Open(new OdbcConnection(parameters.ConnectionString), openConnection);
        }

        private static DbOperationContext Open(OdbcConnection connection, bool openConnection)
        {
            DbOperationContext operation = new DbOperationContext(connection);
            if (openConnection)
            {
                operation.Open();
            }
            return operation;
        }

        /// <summary>ODBC parameters are positional.</summary>
        public override string FormatParameter(string identifier)
        {
            return "?";
        }

        public override string FormatIdentifier(string identifier)
        {
            return "`" + identifier + "`";
        }

        public override IDbDataAdapter CreateDataAdapter(IDbCommand selectCmd)
        {
            return new OdbcDataAdapter((OdbcCommand)selectCmd);
        }

        public override void FillDataAdapter(IDbDataAdapter theAdatper, DataSet theDataSet)
        {
            theAdatper.Fill(theDataSet);
        }

        public override Exception TranslateDatabaseException(Exception exp)
        {
            return exp;
        }

        public override bool HandleConnectionException(Exception e)
        {
            return false;
        }

        public override void AddDatabaseExceptionExtraInfo(Exception e, object o)
        {
            e.Data["DLO"] = o.GetType().Name;
        }

        public override IDbDataParameter CreateParameter()
        {
            return new OdbcParameter();
        }

        public override IDbDataParameter CreateParameter(string parameterName, object value, DbType type, ParameterDirection direction)
        {
            OdbcParameter parameter = new OdbcParameter(parameterName, value);
            parameter.DbType = type;
            parameter.Direction = direction;
            return parameter;
        }

        public override IDbDataParameter CreateParameter(string parameterName, object value, DbType type, ParameterDirection direction, int size)
        {
            IDbDataParameter parameter = CreateParameter(parameterName, value, type, direction);
            parameter.Size = size;
            return parameter;
        }
    }

    /// <summary>The key parameter builder the framework asks for through DbParamsHelper.Instance.</summary>
    public class MariaDbParamsHelper : DbParamsHelper
    {
        public static void Install()
        {
            SetSingleton(new MariaDbParamsHelper());
        }
    }
}
