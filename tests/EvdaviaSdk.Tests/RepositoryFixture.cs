using System;
using System.Data.Odbc;
using System.IO;
using System.Linq;
using System.Threading;
using FENVELIN;
using Xunit;

namespace EvdaviaSdk.Tests
{
    /// <summary>
    /// A fresh repository database made from the schema file that ships with FENVELIN, with two folders of
    /// reports, installed where the partner library keeps its repository: the repository file names the
    /// database.
    /// </summary>
    public class RepositoryFixture
    {
        public const string DatabaseName = "evdavia_sdk_tests";
        public const string Server = "Driver={MariaDB Unicode};Server=127.0.0.1;Port=3306;Uid=enterprise;Pwd=enterprise;InitStmt=SET sql_mode='MSSQL,IGNORE_SPACE,NO_BACKSLASH_ESCAPES'";
        public const string ConnectionString = Server + ";Database=" + DatabaseName;

        // Report 1 and 4 read the request queue; 3 is the union of both; 6 joins requests to reports and
        // has a filter and an aggregate filter; 2 is not published and has no description, 5 is a cube, 7
        // belongs to tenant T2.
        static readonly string[] Reports =
        {
            "INSERT INTO connection_type (id, name, format, distinct_support, datetime_delimeter) VALUES (1, 'MariaDB', 'Driver={MariaDB Unicode};Server=%SERVER%;Port=3306;Database=%CAT%;Uid=%UID%;Pwd=%PWD%;InitStmt=SET sql_mode=''MSSQL,IGNORE_SPACE,NO_BACKSLASH_ESCAPES''', 1, '''')",
            "INSERT INTO container (id, name, connection_info_id, source, is_join) VALUES (1, 'Requests', 1, 'request', 0), " +
                "(2, 'Requests and reports', 1, 'j:<:>:request:<:>:ReportID:<:>:report:<:>:id:<:>:x:<:>:y:<:>:1', 3)",
            "INSERT INTO expression (id, container_id, name, source, is_raw_field, adType, lookup_type, lookup) VALUES " +
                "(1, 1, 'User', 'request.UserName', 0, 200, 3, NULL), (2, 1, 'Report', 'request.ReportID', 0, 3, 0, NULL), " +
                "(3, 1, 'Logged', 'request.TimeLogged', 0, 135, 0, NULL), (4, 2, 'Report name', 'report.name', 0, 200, 2, 'SELECT name FROM report'), " +
                "(5, 2, 'Status', 'request.status', 0, 3, 0, NULL)",
            "INSERT INTO groups (id, name) VALUES (1, 'Queue'), (2, 'Housekeeping')",
            "INSERT INTO report (id, name, description, published, show_in_pastel, consolidator, report_code) VALUES " +
                "(1, 'By user', 'Requests of one user', 0, 1, 0, 'R1'), (2, 'Draft', DEFAULT, 1, 0, 0, NULL), " +
                "(3, 'Union', 'Both request reports', 0, 1, 3, NULL), (4, 'Since', 'Requests since a date', 0, 1, 0, NULL), " +
                "(5, 'Cube', 'A cube', 0, 1, 4, NULL), (6, 'Joined', 'Requests with their reports', 0, 1, 0, NULL), " +
                "(7, 'Tenant two', 'For T2 only', 0, 1, 0, NULL)",
            "INSERT INTO group_detail (group_id, member_id, member_type) VALUES (1, 1, 1), (1, 2, 1), (1, 3, 1), (2, 4, 1), (2, 5, 1), (2, 6, 1), (2, 7, 1)",
            "INSERT INTO report_entity (report_id, report_entity_type_id, entity_id, name, sequence_id, operator_id, Comparator, Aggregator, boolean_or_filter, pre_logic_breaker, suf_logic_breaker, filt_type) VALUES " +
                "(1, 1, 1, 'Requests', 0, 0, NULL, 0, 0, 0, 0, 0), (1, 2, 1, 'User', 1, 0, NULL, 0, 0, 0, 0, 0), (1, 4, 1, 'User', 1, 1, 'ann', 0, 0, 0, 0, 0), " +
                "(4, 1, 1, 'Requests', 0, 0, NULL, 0, 0, 0, 0, 0), (4, 2, 3, 'Logged', 1, 0, NULL, 0, 0, 0, 0, 0), (4, 4, 3, 'Since', 1, 5, '2026-01-01', 0, 0, 0, 0, 0), " +
                "(3, 9, 1, 'By user', 1, 0, NULL, 0, 0, 0, 0, 0), (3, 9, 4, 'Since', 2, 0, NULL, 0, 0, 0, 0, 0), " +
                "(6, 1, 2, 'Requests and reports', 0, 0, NULL, 0, 0, 0, 0, 0), (6, 2, 4, 'Report name', 1, 0, NULL, 0, 0, 0, 0, 0), " +
                "(6, 3, 1, 'Not the service', 1, 7, 'service', 0, 0, 0, 0, 0), (6, 4, 4, 'Report', 1, 6, 'B%', 0, 0, 0, 0, 0), (6, 7, 5, 'Many', 1, 2, '1', 5, 0, 0, 0, 0)",
            "INSERT INTO tenant (id, code, name) VALUES (1, 'T1', 'T1'), (2, 'T2', 'T2')",
            "INSERT INTO tenant_conn_cache (tenant_id, conn_type_id, db_server, db_catalog, db_uid, db_pswd) VALUES (1, 118, 'db1', 'company1', 'sa', 'x')",
            "INSERT INTO tenant_access (object_id, object_type_id, tenant_id) VALUES (7, 6, 2)",
            "INSERT INTO accesor (id, name, pswd, type_id) VALUES (1, 'ann', 'pw', 1)",
            "INSERT INTO tenant_accesors (tenant_id, accesor_id) VALUES (1, 1)",
        };

        public RepositoryFixture()
        {
            CData server = new CData(Server);
            server.ExecTransaction("DROP DATABASE IF EXISTS " + DatabaseName);
            server.ExecTransaction("CREATE DATABASE " + DatabaseName);
            CData db = new CData(ConnectionString);
            string script = string.Join("\n", File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Schema", "repository.sql")).Where(l => !l.StartsWith("--")));
            foreach (string statement in script.Split(new[] { ";\n" }, StringSplitOptions.RemoveEmptyEntries).Concat(Reports))
            {
                if (statement.Trim() != "") db.ExecTransaction(statement);
            }
            // The reports' connection reads this database.
            using (OdbcConnection conn = new OdbcConnection(ConnectionString))
            {
                OdbcCommand cmd = new OdbcCommand("INSERT INTO connection_info (id, name, connection_type_id, server, catalog, uid, pwd) VALUES (1, 'Repository', 1, '127.0.0.1', ?, 'enterprise', 'enterprise')", conn);
                cmd.Parameters.AddWithValue("catalog", DatabaseName);
                conn.Open();
                cmd.ExecuteNonQuery();
            }
            string repositoryFile = Path.Combine(Simply.Domain.Utility.SAIInfo.RepositoryPath_EN, "evdavia.svd");
            Directory.CreateDirectory(Path.GetDirectoryName(repositoryFile));
            File.WriteAllText(repositoryFile, ConnectionString);
        }

        /// <summary>
        /// The line the engine stand-in wrote for a command that holds the text, once it has written it.
        /// </summary>
        public static string EngineLine(string text)
        {
            string log = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BICore.log");
            for (int i = 0; i < 100; i++)
            {
                string found = File.Exists(log) ? File.ReadAllLines(log).LastOrDefault(l => l.Contains(text)) : null;
                if (found != null) return found;
                Thread.Sleep(200);
            }
            return null;
        }
    }

    [CollectionDefinition("Repository")]
    public class RepositoryCollection : ICollectionFixture<RepositoryFixture>
    {
    }
}
