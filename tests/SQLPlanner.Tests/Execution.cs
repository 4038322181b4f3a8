using System;
using System.Data;
using System.Data.Odbc;
using System.Globalization;
using System.IO;
using System.Threading;
using SQL_Planner.SQL_Execution;
using Xunit;

namespace SQLPlanner.Tests
{
    /// <summary>
    /// The example's database "sqlplanner", made from the SQL file that ships with the example.
    /// </summary>
    public class SourceDatabase
    {
        public const string Server = "Driver={MariaDB Unicode};Server=127.0.0.1;Port=3306;User=enterprise;Password=enterprise";
        public const string ConnectionString = Server + ";Database=sqlplanner";

        public SourceDatabase()
        {
            using (OdbcConnection conn = new OdbcConnection(Server))
            {
                conn.Open();
                OdbcCommand cmd = conn.CreateCommand();
                cmd.CommandText = "CREATE DATABASE IF NOT EXISTS sqlplanner";
                cmd.ExecuteNonQuery();
                // USE rather than ChangeDatabase: the MariaDB driver's catalog switch fails now and then with HY001.
                cmd.CommandText = "USE sqlplanner";
                cmd.ExecuteNonQuery();
                string path = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sqlplanner.sql");
                string script = string.Join("\n", Array.FindAll(File.ReadAllLines(path), line => !line.StartsWith("--")));
                foreach (string statement in script.Split(';'))
                {
                    if (statement.Trim() == "")
                        continue;
                    cmd.CommandText = statement;
                    cmd.ExecuteNonQuery();
                }
            }
        }

        public int WorkerDatabases()
        {
            using (OdbcConnection conn = new OdbcConnection(Server))
            {
                conn.Open();
                OdbcCommand cmd = conn.CreateCommand();
                cmd.CommandText = "SELECT COUNT(*) FROM information_schema.schemata WHERE schema_name LIKE 'alcworker%'";
                return Convert.ToInt32(cmd.ExecuteScalar());
            }
        }
    }

    public class Execution : IClassFixture<SourceDatabase>
    {
        private readonly SourceDatabase db;

        public Execution(SourceDatabase db)
        {
            this.db = db;
        }

        private static SQLExecuter Executer()
        {
            SQLExecuter executer = new SQLExecuter(SourceDatabase.ConnectionString, false);
            executer.EvdaviaSQLStandardID = 3;
            return executer;
        }

        private static string[] Rows(DataTable table)
        {
            string[] rows = new string[table.Rows.Count];
            for (int r = 0; r < rows.Length; r++)
                rows[r] = string.Join("|", Array.ConvertAll(table.Rows[r].ItemArray, v => v is decimal ? ((decimal)v).ToString("0.00") : Convert.ToString(v)));
            return rows;
        }

        [Fact]
        public void JoinWithAndOrFilterRunsThroughTheWorkerDatabase()
        {
            int workers = db.WorkerDatabases();

            DataTable result = (DataTable)Executer().Execute(
                "SELECT customers.name, orders.amount FROM customers INNER JOIN orders ON customers.id = orders.customer_id " +
                "WHERE orders.amount > 50 AND (customers.city = 'Paris' OR customers.city = 'Rome') ORDER BY orders.amount");

            Assert.Equal(new[] { "name", "amount" }, Array.ConvertAll(new DataColumn[] { result.Columns[0], result.Columns[1] }, c => c.ColumnName));
            Assert.Equal(new[] { "Alice|80.00", "Alice|120.00", "Carol|300.00" }, Rows(result));
            Assert.Equal(workers, db.WorkerDatabases());
        }

        [Fact]
        public void AggregateWithGroupByAndHaving()
        {
            DataTable result = (DataTable)Executer().Execute(
                "SELECT customers.city, SUM(orders.amount) AS total FROM customers INNER JOIN orders ON customers.id = orders.customer_id " +
                "GROUP BY customers.city HAVING SUM(orders.amount) > 60 ORDER BY customers.city");

            Assert.Equal("total", result.Columns[1].ColumnName);
            Assert.Equal(new[] { "Paris|520.00", "Rome|60.50" }, Rows(result));
        }

        [Fact]
        public void TopRowsAndFunctionsOnTheWorkerDatabase()
        {
            DataTable result = (DataTable)Executer().Execute(
                "SELECT TOP 2 UPPER(customers.name) AS name, YEAR(customers.joined) AS joined, CSTR(customers.id) AS code FROM customers ORDER BY customers.joined DESC");

            Assert.Equal(new[] { "CAROL|2021|3", "BOB|2020|2" }, Rows(result));
        }

        [Fact]
        public void TextWithABackslashIsCopiedToTheWorkerDatabaseUnchanged()
        {
            using (OdbcConnection conn = new OdbcConnection(SourceDatabase.ConnectionString))
            {
                conn.Open();
                OdbcCommand cmd = new OdbcCommand("INSERT INTO customers (id, name, city, joined) VALUES (9, ?, 'Oslo', '2000-01-01')", conn);
                cmd.Parameters.AddWithValue("name", @"Nor\way");
                cmd.ExecuteNonQuery();
                try
                {
                    DataTable result = (DataTable)Executer().Execute("SELECT customers.name FROM customers WHERE customers.id = 9");

                    Assert.Equal(new[] { @"Nor\way" }, Rows(result));
                }
                finally
                {
                    new OdbcCommand("DELETE FROM customers WHERE id = 9", conn).ExecuteNonQuery();
                }
            }
        }

        [Fact]
        public void LeftJoinedTableWithSpacedNamesIsCopiedToTheWorkerDatabase()
        {
            using (OdbcConnection conn = new OdbcConnection(SourceDatabase.ConnectionString))
            {
                conn.Open();
                new OdbcCommand("CREATE TABLE `notes 044` (id INT, `the key` VARCHAR(10), big BIGINT)", conn).ExecuteNonQuery();
                try
                {
                    new OdbcCommand("INSERT INTO `notes 044` VALUES (1, 'k1', 3000000000)", conn).ExecuteNonQuery();
                    SQLExecuter executer = new SQLExecuter(SourceDatabase.ConnectionString + ";InitStmt=SET sql_mode='ANSI_QUOTES'", false);
                    executer.EvdaviaSQLStandardID = 8; // names double-quoted; a LEFT JOIN table gets its own worker table
                    DataTable result = (DataTable)executer.Execute("SELECT orders.id, \"notes 044\".\"the key\", \"notes 044\".big FROM orders " +
                        "LEFT JOIN \"notes 044\" ON orders.id = \"notes 044\".id WHERE orders.id < 3 ORDER BY orders.id");

                    Assert.Equal(new[] { "1|k1|3000000000", "2||" }, Rows(result));
                }
                finally
                {
                    new OdbcCommand("DROP TABLE `notes 044`", conn).ExecuteNonQuery();
                }
            }
        }

        [Fact]
        public void AmountsAreCopiedToTheWorkerDatabaseWhereTheCultureWritesADecimalComma()
        {
            CultureInfo culture = Thread.CurrentThread.CurrentCulture;
            Thread.CurrentThread.CurrentCulture = new CultureInfo("de-DE");
            try
            {
                DataTable result = (DataTable)Executer().Execute("SELECT orders.id, orders.amount FROM orders WHERE orders.customer_id = 2 ORDER BY orders.id");

                Assert.Equal(new[] { "3|45,50", "7|15,00" }, Rows(result));
            }
            finally
            {
                Thread.CurrentThread.CurrentCulture = culture;
            }
        }

        [Fact]
        public void ReturnsAnADODBRecordsetWhenAsked()
        {
            SQLExecuter executer = Executer();
            executer.ReturnADODBRecordset = true;

            ADODB.Recordset rs = (ADODB.Recordset)executer.Execute("SELECT orders.id, orders.amount FROM orders WHERE orders.customer_id = 2 ORDER BY orders.id");

            rs.MoveFirst();
            Assert.Equal("id", rs.Fields[0].Name);
            Assert.Equal(3, Convert.ToInt32(rs.Fields["id"].Value));
            rs.MoveNext();
            Assert.Equal(15m, Convert.ToDecimal(rs.Fields["amount"].Value));
            rs.MoveNext();
            Assert.True(rs.EOF);
        }

        [Fact]
        public void LiteralFiltersGoToTheSourceUnlessOrMixesTheWhere()
        {
            SQLExecuter filtered = Executer();
            filtered.Execute("SELECT orders.id FROM orders WHERE orders.amount > 50 AND orders.customer_id = 1");
            SQLExecuter mixed = Executer();
            mixed.Execute("SELECT orders.id FROM orders WHERE orders.amount > 50 OR orders.customer_id = 1");

            Assert.Contains("WHERE (orders.amount > 50", filtered.DebugInfo);
            Assert.DoesNotContain("WHERE (orders", mixed.DebugInfo);
        }

        [Fact]
        public void UnknownTokenIsRefused()
        {
            Exception e = Assert.Throws<Exception>(() => Executer().Execute("SELECT orders.id FROM orders WHERE orders.id = 1 bogus"));
            Assert.Equal("Invalid sql query near bogus", e.Message);
        }

        [Fact]
        public void UnbalancedBracketsAreRefused()
        {
            Exception e = Assert.Throws<Exception>(() => Executer().Execute("SELECT orders.id FROM orders WHERE (orders.id = 1))"));
            Assert.Equal("Invalid sql query - extra/missing round brackets somewhere", e.Message);
        }
    }
}
