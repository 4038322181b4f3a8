using System;
using System.Configuration;
using System.Data;
using System.Data.Common;
using System.IO;
using MySql.Data.MySqlClient;
using Simply.ConnectionManagerServiceClient;

namespace Simply.Conversion.Verification.Sample
{
    /// <summary>
    /// Makes a sample company: the company file and its folder, and the Simply database on the local MariaDB
    /// with the winsim account, its tables made from 019's reference schema, the reference data and
    /// the records of sample-company.sql.
    /// </summary>
    public static class SampleCompany
    {
        public const string COMPANY_NAME = "SAMPLE";
        private const string REFERENCE_SCHEMA = "15001CAN";

        /// <summary>
        /// Makes the sample company in the folder; answers the path of its .SAI file
        /// </summary>
        public static string Create(string folder)
        {
            string baseDir = AppDomain.CurrentDomain.BaseDirectory;
            Directory.CreateDirectory(folder);
            string saiPath = Path.GetFullPath(Path.Combine(folder, COMPANY_NAME + ".SAI"));
            File.WriteAllText(saiPath, "Sample company\n");
            Directory.CreateDirectory(Path.Combine(Path.Combine(folder, COMPANY_NAME + ".SAJ"), "simply"));

            CreateDatabase();

            DbEngine dbEngine = DbManager.Instance.GetDbEngine(saiPath, false);
            string referencePath = Path.Combine(Path.Combine(baseDir, "Schema"), REFERENCE_SCHEMA);
            DataSet schema = new DataSet();
            schema.ReadXmlSchema(referencePath + ".xsd");
            DataSet data = new DataSet();
            data.ReadXmlSchema(Path.Combine(baseDir, "general.xsd"));
            data.ReadXml(referencePath + ".xml");
            if (!dbEngine.OpenConnection())
            {
                throw new InvalidOperationException("Can't reach the Simply database as winsim");
            }
            try
            {
                foreach (DataTable table in schema.Tables)
                {
                    if (!dbEngine.CreateTable(table))
                    {
                        throw new InvalidOperationException("Can't create table " + table.TableName);
                    }
                }
                foreach (string tableName in new string[] { SimplyDbFileVer.TABLE_NAME, SimplyDbDataDict.TABLE_NAME, SimplyDbNxtPIds.TABLE_NAME })
                {
                    DbDataAdapter adapter = dbEngine.GetDataAdapterForTable(tableName);
                    DataTable table = new DataTable(tableName);
                    adapter.FillSchema(table, SchemaType.Source);
                    foreach (DataRow row in data.Tables[tableName].Rows)
                    {
                        table.Rows.Add(row.ItemArray);
                    }
                    adapter.Update(table);
                }
                foreach (string statement in File.ReadAllText(Path.Combine(baseDir, "sample-company.sql")).Split(';'))
                {
                    string sql = StripComments(statement);
                    if (sql.Length > 0 && !dbEngine.ExecuteCommand(sql))
                    {
                        throw new InvalidOperationException("Can't run " + sql);
                    }
                }
            }
            finally
            {
                dbEngine.CloseConnection();
            }
            return saiPath;
        }

        /// <summary>
        /// Makes the Simply database anew, and the winsim account with the password of 019's settings
        /// </summary>
        private static void CreateDatabase()
        {
            string adminConnection = string.Format("Server={0};Port={1};User Id={2};Password={3}",
                ConnectionManagerSettings.DbServerHost, ConnectionManagerSettings.DbServerPort,
                Setting("Sample.AdminUser", "enterprise"), Setting("Sample.AdminPassword", "enterprise"));
            using (MySqlConnection connection = new MySqlConnection(adminConnection))
            {
                connection.Open();
                Execute(connection, "DROP DATABASE IF EXISTS Simply");
                Execute(connection, "CREATE DATABASE Simply");
                foreach (string host in new string[] { "localhost", "127.0.0.1" })
                {
                    MySqlCommand create = new MySqlCommand("CREATE USER IF NOT EXISTS 'winsim'@'" + host + "' IDENTIFIED BY @password", connection);
                    create.Parameters.AddWithValue("@password", Properties.Settings.Default.MySqlPassword);
                    create.ExecuteNonQuery();
                    MySqlCommand alter = new MySqlCommand("ALTER USER 'winsim'@'" + host + "' IDENTIFIED BY @password", connection);
                    alter.Parameters.AddWithValue("@password", Properties.Settings.Default.MySqlPassword);
                    alter.ExecuteNonQuery();
                    Execute(connection, "GRANT ALL ON Simply.* TO 'winsim'@'" + host + "'");
                }
            }
        }

        private static void Execute(MySqlConnection connection, string sql)
        {
            new MySqlCommand(sql, connection).ExecuteNonQuery();
        }

        private static string Setting(string key, string defaultValue)
        {
            string value = ConfigurationManager.AppSettings[key];
            return string.IsNullOrEmpty(value) ? defaultValue : value;
        }

        private static string StripComments(string statement)
        {
            System.Text.StringBuilder sql = new System.Text.StringBuilder();
            foreach (string line in statement.Split('\n'))
            {
                if (!line.TrimStart().StartsWith("--"))
                {
                    sql.AppendLine(line);
                }
            }
            return sql.ToString().Trim();
        }
    }
}
