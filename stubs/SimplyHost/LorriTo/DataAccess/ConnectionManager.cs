// Stand-in for the host accounting program's LorriTo.DataAccess.ConnectionManager: the connection to the
// company database, here MariaDB through unixODBC and the "MariaDB Unicode" driver. It is the framework's
// DbManager (001/029), so the entities of the stand-in load and save through it.
using System;
using System.Data;
using System.Data.Odbc;
using System.IO;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic;
using Sage.DALRONO.RALNONO.Framework.DataAccess;

namespace LorriTo.DataAccess
{
    public class ConnectionManager : DbManager
    {
        private static ConnectionManager s_instance;
        private DbOperationContext m_globalOperation;

        protected ConnectionManager()
        {
            SetSingleton(this);
            CompanyParamsHelper.Install();
        }

        public static new ConnectionManager Instance
        {
            get
            {
                if (s_instance == null)
                {
                    s_instance = new ConnectionManager();
                }
                return s_instance;
            }
        }

        /// <summary>The schema of a company database, the file that ships beside this assembly.</summary>
        public static string SchemaFile
        {
            get { return Path.Combine(Path.GetDirectoryName(new Uri(typeof(ConnectionManager).Assembly.CodeBase).LocalPath), "simply_company.sql"); }
        }

        /// <summary>
        /// Creates the company database when it is missing, with the tables and rows of the schema file,
        /// then opens it as the company of this program.
        /// </summary>
        public void CreateCompany(ConnectionParameters parameters, string schemaFile)
        {
            ConnectionParameters server = new ConnectionParameters(parameters.Server, "", parameters.User, parameters.Password);
            BuildConnectionString(server);
            using (DbOperationContext operation = GetOperationContext(true, server))
            using (IDbCommand command = operation.CreateCommand("CREATE DATABASE IF NOT EXISTS `" + parameters.Database.Replace("`", "") + "`"))
            {
                command.ExecuteNonQuery();
            }
            OpenCompany(parameters);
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

        /// <summary>Opens an existing company database.</summary>
        public void OpenCompany(ConnectionParameters parameters)
        {
            CloseCompany();
            SetDefaultDatabase(parameters);
        }

        public void CloseCompany()
        {
            if (m_globalOperation != null)
            {
                m_globalOperation.Dispose();
                m_globalOperation = null;
            }
            ClearDefaultDatabase();
        }

        /// <summary>The program's own open connection to the company, for its plain queries.</summary>
        public DbOperationContext GlobalOperation
        {
            get
            {
                if (m_globalOperation == null || !m_globalOperation.IsOpen)
                {
                    m_globalOperation = GetOperationContext(true);
                }
                return m_globalOperation;
            }
        }

        /// <summary>
        /// The connection a read or write of the program goes through: the one of the running transaction,
        /// else a new one that the caller disposes (owned is then true).
        /// </summary>
        public DbOperationContext CurrentOperation(out bool owned)
        {
            owned = !TransactionManagerFactory.InTransaction;
            return owned ? GetOperationContext(true) : TransactionManagerFactory.TransactionManager.CurrentDBOperation(null);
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
            OdbcParameter parameter = new OdbcParameter(parameterName, value ?? DBNull.Value);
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

        /// <summary>The key parameters the framework asks for through DbParamsHelper.Instance.</summary>
        private class CompanyParamsHelper : DbParamsHelper
        {
            public static void Install()
            {
                SetSingleton(new CompanyParamsHelper());
            }
        }
    }
}
