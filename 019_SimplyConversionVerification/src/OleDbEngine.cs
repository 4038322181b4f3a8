using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Data.OleDb;

namespace Simply.Conversion.Verification
{
    /// <summary>
    /// Engine of a Jet database (.sdb with its .sdw workgroup file), reached through OleDb; its security
    /// is read and set through the ADOX catalog. (Jet and its OleDb provider are Windows components:
    /// where they are missing, opening the connection fails and the failure is logged.)
    /// </summary>
    internal class OleDbEngine : DbEngine
    {
        private const string PROVIDER = "Microsoft.Jet.OLEDB.4.0";

        private ADOX.Catalog m_catalog;

        public OleDbEngine() { }

        public OleDbEngine(string dbPath, string userName, string password, bool isExclusive)
            : base(dbPath, userName, password, isExclusive) { }

        private OleDbFiles OleDbFiles
        {
            get { return DbFiles as OleDbFiles; }
        }

        /// <summary>
        /// Compacting and repairing a Jet database needs the Jet engine's own repair (JRO, a COM
        /// component); the engine logs the request and answers that nothing was repaired.
        /// </summary>
        public override bool RepairDb()
        {
            LogManager.Instance.LogEngine.WriteDbOperation(LogEngine.LogDbOperation.Repair, DbPath);
            return false;
        }

        public override bool ExecuteCommand(string sqlStatement)
        {
            OleDbCommand cmd = new OleDbCommand(sqlStatement, Connection as OleDbConnection);
            cmd.Transaction = Transaction as OleDbTransaction;

            LogManager.Instance.LogEngine.WriteSqlStatement(LogEngine.LogSqlStatementType.Update, sqlStatement);

            try
            {
                if (sqlStatement.Length > 0)
                {
                    cmd.ExecuteNonQuery();
                }
            }
            catch (DbException dbEx)
            {
                LogManager.Instance.LogEngine.WriteException(dbEx);
                return false;
            }
            return true;
        }

        public override SqlBuilder GetSqlBuilder()
        {
            return new OleDbSqlBuilder();
        }

        public override List<string> GetTableList()
        {
            DataTable schemaTable = GetSchemaTable(OleDbSchemaGuid.Tables, new object[] { null, null, null, "TABLE" });
            List<string> tableList = new List<string>(schemaTable.Rows.Count);
            foreach (DataRow row in schemaTable.Rows)
            {
                tableList.Add((string)row["TABLE_NAME"]);
            }
            return tableList;
        }

        public override List<DbTableConstraint> GetTableConstraints(string tableName)
        {
            DataTable schemaTable = GetSchemaTable(OleDbSchemaGuid.Indexes, new object[] { null, null, null, null, tableName });
            Dictionary<string, DbTableConstraint> constraints = new Dictionary<string, DbTableConstraint>();
            List<DbTableConstraint> retValue = new List<DbTableConstraint>();

            foreach (DataRow row in schemaTable.Select("", "INDEX_NAME, ORDINAL_POSITION"))
            {
                string key = (string)row["INDEX_NAME"];
                if (!constraints.ContainsKey(key))
                {
                    constraints.Add(key, new DbTableConstraint(key, (bool)row["UNIQUE"], (bool)row["PRIMARY_KEY"]));
                    retValue.Add(constraints[key]);
                }
                constraints[key].Columns.Add((string)row["COLUMN_NAME"]);
            }
            return retValue;
        }

        public override DbSecurity GetTableSecurity(string tableName)
        {
            DbSecurity security = new DbSecurity(tableName);
            ADOX.Catalog catalog = GetAdoxCatalog();
            foreach (ADOX.Group group in catalog.Groups)
            {
                security.AddGroupPermission(group.Name, (int)group.GetPermissions(tableName, ADOX.ObjectTypeEnum.adPermObjTable, Type.Missing));
            }
            foreach (ADOX.User user in catalog.Users)
            {
                security.AddUserPermission(user.Name, (int)user.GetPermissions(tableName, ADOX.ObjectTypeEnum.adPermObjTable, Type.Missing));
            }
            return security;
        }

        public override bool SetTableSecurity(DbSecurity security)
        {
            ADOX.Catalog catalog = GetAdoxCatalog();
            foreach (ADOX.Group group in catalog.Groups)
            {
                if (security.GroupRights.ContainsKey(group.Name))
                {
                    group.SetPermissions(security.TableName, ADOX.ObjectTypeEnum.adPermObjTable, ADOX.ActionEnum.adAccessSet,
                        (ADOX.RightsEnum)security.GroupRights[group.Name], ADOX.InheritTypeEnum.adInheritNone, Type.Missing);
                }
            }
            foreach (ADOX.User user in catalog.Users)
            {
                if (security.UserRights.ContainsKey(user.Name))
                {
                    user.SetPermissions(security.TableName, ADOX.ObjectTypeEnum.adPermObjTable, ADOX.ActionEnum.adAccessSet,
                        (ADOX.RightsEnum)security.UserRights[user.Name], ADOX.InheritTypeEnum.adInheritNone, Type.Missing);
                }
            }
            return true;
        }

        public override DbDataAdapter GetDataAdapter(string sqlStatement)
        {
            LogManager.Instance.LogEngine.WriteSqlStatement(LogEngine.LogSqlStatementType.Query, sqlStatement);
            OleDbDataAdapter adapter = new OleDbDataAdapter(sqlStatement, Connection as OleDbConnection);
            new OleDbCommandBuilder(adapter);
            return adapter;
        }

        public override DbDataAdapter GetDataAdapterForTable(string tableName)
        {
            return GetDataAdapterForTable(tableName, string.Format("SELECT * FROM {0}", tableName));
        }

        public override DbDataAdapter GetDataAdapterForTable(string tableName, string sqlStatement)
        {
            OleDbDataAdapter adapter = new OleDbDataAdapter();
            new OleDbCommandBuilder(adapter);
            adapter.TableMappings.Add("Table", tableName);
            LogManager.Instance.LogEngine.WriteSqlStatement(LogEngine.LogSqlStatementType.Query, sqlStatement);
            adapter.SelectCommand = new OleDbCommand(sqlStatement, Connection as OleDbConnection);
            adapter.SelectCommand.Transaction = Transaction as OleDbTransaction;
            return adapter;
        }

        public override bool ModifyUniqueConstraint(string tableName, UniqueConstraint constraint)
        {
            return DropUniqueConstraint(tableName, constraint.ConstraintName) && AddUniqueConstraint(tableName, constraint);
        }

        public override bool HasAdoxCatelog()
        {
            return true;
        }

        public override ADOX.Catalog OpenAdoxCatalog()
        {
            m_catalog = new ADOX.Catalog();
            m_catalog.ActiveConnection = ConnectionString;
            return m_catalog;
        }

        public override void CloseAdoxCatalog()
        {
            m_catalog = null;
        }

        public override ADOX.Catalog GetAdoxCatalog()
        {
            return m_catalog ?? OpenAdoxCatalog();
        }

        protected override IDbConnection CreateConnection()
        {
            return new OleDbConnection();
        }

        protected override string BuildConnectionString()
        {
            return string.Format("Provider={0};Data Source={1};Jet OLEDB:System database={2};User ID={3};Password={4};Mode={5}",
                PROVIDER, OleDbFiles.FullFilePath, OleDbFiles.FullWgFilePath, UserName, Password,
                IsExclusive ? "Share Exclusive" : "Share Deny None");
        }

        protected override DbFiles CreateDbFiles(string path)
        {
            return new OleDbFiles(path);
        }

        /// <summary>
        /// Reads a schema rowset of the provider, opening the connection when it is closed
        /// </summary>
        private DataTable GetSchemaTable(Guid schema, object[] restrictions)
        {
            OleDbConnection connection = Connection as OleDbConnection;
            bool wasClosed = (connection.State == ConnectionState.Closed);
            if (wasClosed)
            {
                connection.Open();
            }
            try
            {
                return connection.GetOleDbSchemaTable(schema, restrictions);
            }
            finally
            {
                if (wasClosed)
                {
                    connection.Close();
                }
            }
        }
    }
}
