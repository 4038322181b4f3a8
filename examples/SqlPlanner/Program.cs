using System;
using System.Configuration;
using System.Data;
using System.Data.Odbc;
using System.Globalization;
using System.IO;
using SQL_Planner.SQL_Execution;

namespace SqlPlannerExample
{
    /// <summary>
    /// The host's part: makes the example database if it is missing, then runs a few SELECTs through
    /// SQLExecuter (SQL CE worker choice) and prints each result table.
    /// </summary>
    static class Program
    {
        static readonly string[] Queries =
        {
            "SELECT customers.name, orders.amount FROM customers INNER JOIN orders ON customers.id = orders.customer_id " +
                "WHERE orders.amount > 50 AND (customers.city = 'Paris' OR customers.city = 'Rome') ORDER BY orders.amount",
            "SELECT customers.city, SUM(orders.amount) AS total FROM customers INNER JOIN orders ON customers.id = orders.customer_id " +
                "GROUP BY customers.city HAVING SUM(orders.amount) > 60 ORDER BY customers.city",
            "SELECT TOP 3 orders.id, orders.amount FROM orders ORDER BY orders.amount DESC",
            "SELECT UPPER(customers.name) AS name, DATEPART(year, customers.joined) AS joined FROM customers ORDER BY customers.name",
        };

        static void Main()
        {
            string server = ConfigurationManager.AppSettings["SourceServer"];
            CreateDatabase(server, "sqlplanner", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sqlplanner.sql"));

            foreach (string sql in Queries)
            {
                SQLExecuter executer = new SQLExecuter(server + ";Database=sqlplanner", false);
                executer.EvdaviaSQLStandardID = 3; // names written bare, as MariaDB reads them
                Console.WriteLine(sql);
                Print((DataTable)executer.Execute(sql));
                Console.WriteLine();
            }
        }

        static void CreateDatabase(string server, string database, string sqlFile)
        {
            using (OdbcConnection conn = new OdbcConnection(server))
            {
                conn.Open();
                OdbcCommand cmd = conn.CreateCommand();
                cmd.CommandText = "CREATE DATABASE IF NOT EXISTS " + database;
                cmd.ExecuteNonQuery();
                conn.ChangeDatabase(database);
                string script = string.Join("\n", Array.FindAll(File.ReadAllLines(sqlFile), line => !line.StartsWith("--")));
                foreach (string statement in script.Split(';'))
                {
                    if (statement.Trim() == "")
                        continue;
                    cmd.CommandText = statement;
                    cmd.ExecuteNonQuery();
                }
            }
        }

        static void Print(DataTable table)
        {
            string[] names = new string[table.Columns.Count];
            for (int c = 0; c < names.Length; c++)
                names[c] = table.Columns[c].ColumnName;
            Console.WriteLine(string.Join(" | ", names));
            foreach (DataRow row in table.Rows)
            {
                string[] values = new string[names.Length];
                for (int c = 0; c < names.Length; c++)
                    values[c] = row[c] is decimal ? ((decimal)row[c]).ToString("0.00", CultureInfo.InvariantCulture) : Convert.ToString(row[c], CultureInfo.InvariantCulture);
                Console.WriteLine(string.Join(" | ", values));
            }
        }
    }
}
