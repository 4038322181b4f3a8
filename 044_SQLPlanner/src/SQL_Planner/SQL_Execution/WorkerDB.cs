/*
 * Creates a temporary scratch database, loads DataTables into it as tables, and runs queries
 * against it. The database is an Access .mdb file, a SQL Server CE .sdf file, or a new database on
 * a server named in the application config. The constructor picks the kind and sets the connection
 * string, file or database name and, for the server case, the server string, so the loaders and
 * query methods depend on it having run. The loaders open ODBC and fall back to OLE DB, build each
 * column through GetFieldSQLDefinition, insert one literal-valued row per statement and then index
 * every column. Queries return a DataTable or a disconnected ADODB recordset, with server-bound
 * SQL first rewritten by ToWorkerServerSQL.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Data;
using System.Data.Common;
using System.Data.OleDb;
using System.Data.Odbc;
using System.IO;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using System.Configuration;

namespace SQL_Planner.SQL_Execution
{
    /// <summary>
    /// Each instance owns one scratch database from construction until Delete is called; nothing in
    /// this class removes it otherwise.
    /// </summary>
    class WorkerDB
    {
        /// <summary>
        /// An ODBC driver string for Access and the server, but an OLE DB provider string for SQL
        /// CE; the same string is handed to OdbcConnection, OleDbConnection, CData and ADODB alike.
        /// </summary>
        private string _workerDBConnStr;
        /// <summary>
        /// Compared by exact, case-sensitive equality; only "ACCESS" and "SQLCE" are accepted by
        /// CreateWorkerDB.
        /// </summary>
        private string _dbType;
        /// <summary>
        /// Full path of the .mdb or .sdf file, or, when _workerDBServer is set, the name of the
        /// server database; Delete relies on it in both cases.
        /// </summary>
        private string _workerDBFile;
        // The database server that holds the worker database when the host's config names one (WorkerDBServer,
        // an ODBC connection string); null for a worker file. That server is MariaDB here, in place of SQL CE.
        private string _workerDBServer;
        /// <summary>
        /// When true, both single-table loaders drive ProgressForm, so ProgressForm must be
        /// assigned before they run.
        /// </summary>
        internal bool Interactive { get; set; }
        internal Evdavia.UNISQL.GUI.fmProgress ProgressForm { get; set; }
        /// <summary>
        /// Creating an instance immediately creates the database on disk or on the server, and
        /// throws for an unrecognised type.
        /// </summary>
        public WorkerDB(string dbType)
        {
            this._dbType = dbType;
            CreateWorkerDB();
        }

        public void Delete()
        {
            // The server case drops the database and returns early, so no file deletion is
            // attempted for it.
            if (_workerDBServer != null)
            {
                new FENVELIN.CData(_workerDBServer).ExecuteScalar("DROP DATABASE " + _workerDBFile);
                return;
            }
            File.Delete(_workerDBFile);
        }

        private void CreateWorkerDB()
        {
            // Only used by the SQL CE fallback, which looks for blank.sdf beside the executing
            // assembly.
            var assemblyPath = new FileInfo(Assembly.GetExecutingAssembly().Location).Directory.FullName;
            // A TempFiles folder under the user's local application data holds every file-based
            // worker database; it is created on first use.
            string mydocs = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\\Evdavia (Pty) Ltd\\TempFiles";
            if (!Directory.Exists(mydocs))
            {
                Directory.CreateDirectory(mydocs);
            }

            // The server branch is taken only for SQLCE with a non-empty WorkerDBServer setting;
            // an ACCESS worker always gets a file even when the setting exists.
            if (_dbType == "SQLCE" && !String.IsNullOrEmpty(ConfigurationManager.AppSettings["WorkerDBServer"]))
            {
                // A new database on the worker server; the connection reads SQL CE's bracketed names there, and a
                // backslash in the copied text (its quotes doubled) as text.
                _workerDBServer = ConfigurationManager.AppSettings["WorkerDBServer"];
                // The name embeds DateTime.Now.Ticks, the same naming used for the file-based
                // workers.
                _workerDBFile = "alcworker_" + DateTime.Now.Ticks;
                new FENVELIN.CData(_workerDBServer).ExecuteScalar("CREATE DATABASE " + _workerDBFile);
                // Reuses the configured server string, so its credentials carry over, and selects
                // the newly created database.
                _workerDBConnStr = _workerDBServer + ";Database=" + _workerDBFile + ";InitStmt=SET sql_mode='MSSQL,NO_BACKSLASH_ESCAPES'";
            }
            else if (_dbType == "ACCESS")
            {
                // ADOX.Catalog is created late-bound from its ProgID and Create is invoked through
                // reflection; that call writes the empty .mdb file.
                Type objCatType = Type.GetTypeFromProgID("ADOX.Catalog");
                object objCat = Activator.CreateInstance(objCatType);
                string New_MDB_File = mydocs + "\\alcworker_" + DateTime.Now.Ticks + ".mdb";
                _workerDBFile = New_MDB_File;
                var sConn = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + New_MDB_File +
                    ";Jet OLEDB:Database Password=";
                object[] oArgs = { sConn };

                objCatType.InvokeMember("Create", BindingFlags.InvokeMethod, null, objCat, oArgs);
                // The file is created through the Jet OLE DB provider, but all later access goes
                // through the Access ODBC driver.
                _workerDBConnStr = "Driver={Microsoft Access Driver (*.mdb)};Dbq=" + New_MDB_File + ";Uid=;Pwd=;";
            }
            else if (_dbType == "SQLCE")
            {
                // Any failure of the ADOX route, for example a missing COM registration or
                // provider, lands in the catch below, which copies a blank database instead.
                try
                {
                    Type objCatType = Type.GetTypeFromProgID("ADOX.Catalog");
                    object objCat = Activator.CreateInstance(objCatType);
                    string New_MDB_File = mydocs + "\\alcworker_" + DateTime.Now.Ticks + ".sdf";
                    _workerDBFile = New_MDB_File;
                    var SqlCeTransportProviderName = "Microsoft.SQLSERVER.CE.OLEDB.3.5";
                    var cs = String.Format("Provider={0};Data Source={1};", SqlCeTransportProviderName, New_MDB_File);
                    object[] oArgs = { cs };
                    objCatType.InvokeMember("Create", BindingFlags.InvokeMethod, null, objCat, oArgs);

                    // This is an OLE DB provider string rather than an ODBC driver string, which
                    // is why the loaders retry with OleDbConnection when the ODBC open throws.
                    _workerDBConnStr = cs;
                }
                catch
                {
                    // Fall back to copying the blank database shipped with the application
                    var blankFile = assemblyPath + "\\blank.sdf";
                    string New_MDB_File = mydocs + "\\alcworker_" + DateTime.Now.Ticks + ".sdf";
                    File.Copy(blankFile, New_MDB_File);
                    _workerDBFile = New_MDB_File;

                    var SqlCeTransportProviderName = "Microsoft.SQLSERVER.CE.OLEDB.3.5";
                    var cs = String.Format("Provider={0};Data Source={1};", SqlCeTransportProviderName, New_MDB_File);
                    _workerDBConnStr = cs;
                }
            }
            else
            {
                // Reached for any other value, including null.
                throw new Exception("Unknown worker db type specified");
            }
        }

        /// <summary>
        /// Splits one DataTable across several tables, one per distinct TableName in
        /// selectedFields. selectedFields[i] is paired with dataTable.Columns[i] by position, so
        /// the list must follow the column order and be no longer than the column collection. Only
        /// ODBC is tried here and the type names are always the Access ones.
        /// </summary>
        public void CreateTablesFromDataTable(DataTable dataTable, List<SQL_Patterns.DatabasePatterns.TABLEFIELDSPECIFIER> selectedFields)
        {
            var conn = new OdbcConnection(_workerDBConnStr);
            conn.Open();

            List<string> tableList = new List<string>();

            // Get list of tables to create
            foreach (SQL_Patterns.DatabasePatterns.TABLEFIELDSPECIFIER table in selectedFields)
            {
                // IndexOf keeps each table once, in order of first appearance; for example [A.x,
                // B.y, A.z] yields tables A and B.
                if (tableList.IndexOf(table.TableName) < 0)
                {
                    tableList.Add(table.TableName);
                }
            }

            foreach (string tbl in tableList)
            {
                // Continuing that example, table A gets columns x and z and table B gets y, each
                // taken from the matching DataTable column position.
                string tableSQL = "CREATE TABLE [" + tbl + "] (";

                // Create columns in table
                string fieldSQL = "";
                for (int i = 0; i < selectedFields.Count; i++)
                {
                    if (selectedFields[i].TableName != tbl) continue; // skip this column because it's not for this table

                    DataColumn col = dataTable.Columns[i];
                    if (fieldSQL != "")
                    {
                        fieldSQL += ",";
                    }
                    // The column type comes from the DataTable column; bool is stored as LONG
                    // alongside the integer types.
                    if (col.DataType == typeof(string))
                    {
                        fieldSQL += String.Format("[{0}] TEXT({1}) NULL", selectedFields[i].FieldName, 255);
                    }
                    if (col.DataType == typeof(Int16) || col.DataType == typeof(Int32) || col.DataType == typeof(Int64) || col.DataType == typeof(Byte) || col.DataType == typeof(bool))
                    {
                        fieldSQL += String.Format("[{0}] LONG NULL", selectedFields[i].FieldName);
                    }
                    if (col.DataType == typeof(double) || col.DataType == typeof(float) || col.DataType == typeof(decimal))
                    {
                        fieldSQL += string.Format("[{0}] Double NULL", selectedFields[i].FieldName);
                    }
                    if (col.DataType == typeof(DateTime))
                    {
                        fieldSQL += String.Format("[{0}] Date NULL", selectedFields[i].FieldName);
                    }
                }
                tableSQL += fieldSQL + ")";

                //Create command and execute
                var tableCmd = conn.CreateCommand();
                tableCmd.CommandText = tableSQL;

                tableCmd.ExecuteNonQuery();
            }

            
            // Insert all the data into DB
            foreach (System.Data.DataRow row in dataTable.Rows)
            {
                // Each DataRow produces one INSERT per table, so 10 rows split over 2 tables give
                // 20 statements.
                foreach (string tbl in tableList)
                {
                    string InsertSQL = "INSERT INTO [" + tbl + "]";
                    string InsertSQLValues = "";
                    string InsertSQLFields = "";
                    for (int z = 0; z < selectedFields.Count; z++)
                    {
                        if (selectedFields[z].TableName != tbl) continue; // skip this column because it's not for this table

                        if (InsertSQLFields != "")
                        {
                            InsertSQLFields += ",";
                        }
                        InsertSQLFields += "[" + selectedFields[z].FieldName + "]";

                        if (InsertSQLValues != "")
                        {
                            InsertSQLValues += ",";
                        }

                        // DBNull is written as the NULL keyword regardless of column type.
                        if (row[z] == DBNull.Value)
                        {
                            InsertSQLValues += "NULL";
                        }
                        else if (dataTable.Columns[z].DataType == typeof(DateTime))
                        {
                            if (_dbType == "ACCESS")
                            {
                                // Access takes dates between # signs; the other types get a quoted
                                // day/abbreviated-month/year form, with invariant culture fixing
                                // English month abbreviations.
                                InsertSQLValues += "#" + ((DateTime)row[z]).ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) + "#";
                            }
                            else
                            {
                                System.DateTime formattedDateValue = (DateTime)row[z];
                                InsertSQLValues += "'" + formattedDateValue.ToString("dd/MMM/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) + "'";
                            }
                        }
                        else if (dataTable.Columns[z].DataType == typeof(string))
                        {
                            // Single quotes are doubled and NUL characters dropped, so it's
                            // becomes 'it''s'.
                            InsertSQLValues += "'" + row[z].ToString().Replace("'", "''").Replace("\0","") + "'";
                        }
                        else
                        {
                            // Invariant culture keeps a dot as the decimal separator whatever the
                            // machine locale; a bool value comes out as True or False here.
                            InsertSQLValues += Convert.ToString(row[z], System.Globalization.CultureInfo.InvariantCulture);
                        }
                    }
                    InsertSQL += "(" + InsertSQLFields + ") VALUES(" + InsertSQLValues + ")";

                    //Create command and execute
                    var insertCmd = conn.CreateCommand();
                    insertCmd.CommandText = InsertSQL;

                    insertCmd.ExecuteNonQuery();
                }
            }
        }

        /// <summary>
        /// Case-insensitive match through ToUpper; the returned position becomes the numeric prefix
        /// of column names, and a name absent from queryTables throws.
        /// </summary>
        private int GetTableIndex(string tableName, List<SQL_Patterns.DatabasePatterns.TABLESPECIFIER> queryTables)
        {
            for (int i = 0; i < queryTables.Count; i++)
            {
                if (queryTables[i].TableName.ToUpper() == tableName.ToUpper())
                {
                    return i;
                }
            }
            throw new Exception("Couldn't find table name [" + tableName + "] (GetTableIndex)");
        }

        /// <summary>
        /// Maps a DataColumn's .NET type to one nullable, bracket-quoted column definition in
        /// either Access syntax or the syntax used for SQL CE and the server. Types other than
        /// string, the integer types, Byte, floating and decimal types, DateTime and bool, such as
        /// Guid or byte[], throw.
        /// </summary>
        private string GetFieldSQLDefinition(DataColumn col, string nameForColumn)
        {
            string fieldSQL="";

            if (col.DataType == typeof(string))
            {
                if (_dbType == "ACCESS")
                {
                    fieldSQL = String.Format("[{0}] TEXT({1}) NULL", nameForColumn, 255);
                }
                else
                {
                    // Strings are capped at 255 characters in both dialects.
                    fieldSQL = String.Format("[{0}] nvarchar({1}) NULL", nameForColumn, 255);
                }
            }
            else if (col.DataType == typeof(Int16) || col.DataType == typeof(Int32) || col.DataType == typeof(Int64))
            {
                if (_dbType == "ACCESS")
                {
                    fieldSQL = String.Format("[{0}] LONG NULL", nameForColumn);
                }
                else
                {
                    // Only Int64 becomes bigint; Int16 and Int32 both become int.
                    fieldSQL = String.Format(col.DataType == typeof(Int64) ? "[{0}] bigint NULL" : "[{0}] int NULL", nameForColumn);
                }
            }
            else if (col.DataType == typeof(Byte))
            {
                if (_dbType == "ACCESS")
                {
                    fieldSQL = String.Format("[{0}] LONG NULL", nameForColumn);
                }
                else
                {
                    fieldSQL = String.Format("[{0}] int NULL", nameForColumn);
                }
            }
            else if (col.DataType == typeof(double) || col.DataType == typeof(float) || col.DataType == typeof(decimal))
            {
                if (_dbType == "ACCESS")
                {
                    fieldSQL = string.Format("[{0}] Double NULL", nameForColumn);
                }
                else
                {
                    // numeric(30,5) keeps five decimal places, so a value with more decimals loses
                    // the extra digits when stored.
                    fieldSQL = string.Format("[{0}] numeric(30,5) NULL", nameForColumn);
                }
            }
            else if (col.DataType == typeof(DateTime))
            {
                if (_dbType == "ACCESS")
                {
                    fieldSQL = String.Format("[{0}] Date NULL", nameForColumn);
                }
                else
                {
                    fieldSQL = String.Format("[{0}] datetime NULL", nameForColumn);
                }
            }
            else if (col.DataType == typeof(bool))
            {
                // bool is an int column in both dialects, matching the 1 or 0 the loaders insert.
                fieldSQL = String.Format("[{0}] int NULL", nameForColumn);
            }
            else
            {
                throw new Exception("Unhandled field type " + col.DataType.ToString());
            }
            return fieldSQL;
        }

        /// <summary>
        /// Writes one DataTable into one table whose column names are the query-table position, an
        /// underscore and the field name; a field CustName from the second entry of queryTables
        /// becomes 1_CustName. Columns pair with selectedFields by position while the inserts walk
        /// every DataTable column, so both counts must match. MakeRS strips these numeric prefixes
        /// again on the way back.
        /// </summary>
        public void CreateTableFromDataTableUsingTableNumberPrefixedNames(DataTable dataTable, string tableName, List<SQL_Patterns.DatabasePatterns.TABLEFIELDSPECIFIER> selectedFields, List<SQL_Patterns.DatabasePatterns.TABLESPECIFIER> queryTables)
        {
            var indexes = new List<string>();

            DbConnection conn;

            try
            {
                
                // ODBC is tried first; any exception on open switches to OLE DB with the same
                // string, which is the route the SQL CE provider string takes.
                conn = new OdbcConnection(_workerDBConnStr);
                conn.Open();
            }
            catch
            {
                conn = new OleDbConnection(_workerDBConnStr);
                conn.Open();
            }


            // build create command
            string tableSQL = "CREATE TABLE [" + tableName + "] (";

            // Create columns in table
            string fieldSQL = "";
            for (int i = 0; i < selectedFields.Count; i++)
            {
                DataColumn col = dataTable.Columns[i];
                if (fieldSQL != "")
                {
                    fieldSQL += ",";
                }
                string nameForColumn = GetTableIndex(selectedFields[i].TableName, queryTables) + 
                    "_" + selectedFields[i].FieldName;
                string sqlOfColumn = GetFieldSQLDefinition(col, nameForColumn);
                // One index per column, named idx0, idx1 and so on; the statements are collected
                // now and run only after the data is loaded.
                indexes.Add(string.Format("CREATE INDEX idx{0} ON [{1}] ([{2}])", indexes.Count, tableName, nameForColumn));
                fieldSQL += sqlOfColumn;
            }
            tableSQL += fieldSQL + ")";
            
            //Create command and execute
            var tableCmd = conn.CreateCommand();
            tableCmd.CommandText = tableSQL;
            tableCmd.ExecuteNonQuery();
    
            // Insert all the data into DB
            int numRows = dataTable.Rows.Count;
            int numx = 0;

            if (Interactive)
                ProgressForm.ShowCancel();
            foreach (System.Data.DataRow row in dataTable.Rows)
            {
                // No column list is given, so values must follow the table's column order, which
                // is the DataTable column order used for the CREATE.
                string InsertSQL = "INSERT INTO " + tableName + " VALUES(";

                string InsertSQLValues = "";
                for (int z = 0; z < (dataTable.Columns.Count); z++)
                {
                    if (InsertSQLValues != "")
                    {
                        InsertSQLValues += ",";
                    }

                    if (row[z] == DBNull.Value)
                    {
                        InsertSQLValues += "NULL";
                    }
                    else if (dataTable.Columns[z].DataType == typeof(DateTime))
                    {
                        if (_dbType == "ACCESS")
                        {
                            InsertSQLValues += "#" + ((DateTime)row[z]).ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) + "#";
                        }
                        else
                        {
                            System.DateTime formattedDateValue = (DateTime)row[z];
                            // The server receives an ISO-style date, while a SQL CE file receives
                            // day/abbreviated-month/year.
                            InsertSQLValues += "'" + formattedDateValue.ToString(_workerDBServer != null ? "yyyy-MM-dd HH:mm:ss" : "dd/MMM/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) + "'";
                        }
                    }
                    else if (dataTable.Columns[z].DataType == typeof(bool))
                    {
                        // bool goes in as 1 or 0 to suit the int column chosen by
                        // GetFieldSQLDefinition.
                        if ((bool)row[z])
                            InsertSQLValues += "1";
                        else
                            InsertSQLValues += "0";
                    }
                    else if (dataTable.Columns[z].DataType == typeof(string))
                    {
                        InsertSQLValues += "'" + row[z].ToString().Replace("'", "''").Replace("\0","") + "'";
                    }
                    else
                    {
                        InsertSQLValues += Convert.ToString(row[z], System.Globalization.CultureInfo.InvariantCulture);
                    }
                }

                InsertSQL += InsertSQLValues + ")";

                //Create command and execute
                tableCmd.CommandText = InsertSQL;
                // The command object used for the CREATE is reused for every INSERT and index
                // statement.
                tableCmd.ExecuteNonQuery();
                if (Interactive)
                {
                    // The percentage is taken before numx is incremented, so 4 rows report 0, 25,
                    // 50 and 75 and never reach 100.
                    ProgressForm.ShowProgress((int)(((float)numx / (float)numRows) * 100));
                    // Cancelling stops inserting but keeps the rows already written, and the
                    // indexes below are still created on the partial table.
                    if (ProgressForm.Cancelled)
                    {
                        break;
                    }
                }
                numx++;
            }

            // Indexes
            try
            {
                // Index creation runs after loading; the first failing statement ends the loop
                // silently, keeping the table, its data and any indexes already made.
                foreach (var sql in indexes)
                {
                    tableCmd.CommandText = sql;
                    tableCmd.ExecuteNonQuery();
                }
            }
            catch
            {
                // ignore
            }

            conn.Close();
            if (Interactive)
            {
                ProgressForm.HideProgress();
                ProgressForm.HideCancel();
            }
        }
      
        /// <summary>
        /// Same load as the prefixed variant, but column names come straight from the DataTable and
        /// every INSERT names its columns explicitly.
        /// </summary>
        public void CreateTableFromDataTable(DataTable dataTable, string tableName)
        {
            string fieldSQL = "";

            string fieldNames = "";
            // build create command
            var indexes = new List<string>();

            DbConnection conn;
            try
            {
                conn = new OdbcConnection(_workerDBConnStr);
                conn.Open();
            }
            catch
            {
                conn = new OleDbConnection(_workerDBConnStr);
                conn.Open();
            }

            var tableCmd = conn.CreateCommand();
            string tableSQL = "CREATE TABLE [" + tableName + "] (";

            // Create columns in table
            foreach (DataColumn col in dataTable.Columns)
            {
                if (fieldSQL != "")
                {
                    fieldSQL += ",";
                }
                if (fieldNames != "")
                {
                    fieldNames += ",";
                }
                // The bracketed column list is built once here and reused in every INSERT
                // statement.
                fieldNames += "[" + col.ColumnName + "]";
               
                string sqlOfColumn = GetFieldSQLDefinition(col, col.ColumnName);
                indexes.Add(string.Format("CREATE INDEX idx{0} ON [{1}] ([{2}])", indexes.Count, tableName, col.ColumnName));
                fieldSQL += sqlOfColumn;
            }
            tableSQL += fieldSQL + ")";

            //Create command and execute
            tableCmd.CommandText = tableSQL;
            tableCmd.ExecuteNonQuery();

            // Insert all the data into DB
            int numRows = dataTable.Rows.Count;
            int numx = 0;

            if (Interactive)
                ProgressForm.ShowCancel();
            foreach (System.Data.DataRow row in dataTable.Rows)
            {
                string InsertSQL = @"INSERT INTO [" + tableName + "](" + fieldNames + ") VALUES(";

                string InsertSQLValues = "";
                for (int z = 0; z < (dataTable.Columns.Count); z++)
                {
                    if (InsertSQLValues != "")
                    {
                        InsertSQLValues += ",";
                    }

                    if (row[z] == DBNull.Value)
                    {
                        InsertSQLValues += "NULL";
                    }
                    else if (dataTable.Columns[z].DataType == typeof(DateTime))
                    {
                        if (_dbType == "ACCESS")
                        {
                            InsertSQLValues += "#" + ((DateTime)row[z]).ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) + "#";
                        }
                        else
                        {
                            System.DateTime formattedDateValue = (DateTime)row[z];
                            InsertSQLValues += "'" + formattedDateValue.ToString(_workerDBServer != null ? "yyyy-MM-dd HH:mm:ss" : "dd/MMM/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) + "'";
                        }
                    }
                    else if (dataTable.Columns[z].DataType == typeof(bool))
                    {
                        if ((bool)row[z])
                            InsertSQLValues += "1";
                        else
                            InsertSQLValues += "0";
                    }
                    else if (dataTable.Columns[z].DataType == typeof(string))
                    {
                        // Convert.ToString is applied before NUL characters are removed and single
                        // quotes doubled, as in the other loaders.
                        string str = Convert.ToString(row[z]);
                        str = str.Replace("\0", "");
                        InsertSQLValues += "'" + str.Replace("'", "''").Replace("\0", "") + "'";
                    }
                    else
                    {
                        InsertSQLValues += Convert.ToString(row[z], System.Globalization.CultureInfo.InvariantCulture);
                    }
                }

                InsertSQL += InsertSQLValues + ")";

                //Create command and execute
                tableCmd.CommandText = InsertSQL;
                tableCmd.ExecuteNonQuery();
                if (Interactive)
                {
                    ProgressForm.ShowProgress((int)(((float)numx / (float)numRows) * 100));
                    if (ProgressForm.Cancelled)
                    {
                        break;
                    }
                }
                numx++;
            }

            // Indexes
            try
            {
                foreach (var sql in indexes)
                {
                    tableCmd.CommandText = sql;
                    tableCmd.ExecuteNonQuery();
                }
            }
            catch
            {
                // ignore
            }
            if (Interactive)
            {
                ProgressForm.HideProgress();
                ProgressForm.HideCancel();
            }
            // Unlike the prefixed variant, the progress display is hidden before the connection is
            // closed.
            conn.Close();
        }

        public DataTable ExecuteQuery(string SQL)
        {
            FENVELIN.CData dat = new FENVELIN.CData(_workerDBConnStr);
            // Only SQL bound for the worker server is rewritten; Access and SQL CE file queries
            // run as given.
            DataTable rs = dat.GetDataTable(_workerDBServer != null ? ToWorkerServerSQL(SQL) : SQL);
            return rs;
        }

        /// <summary>
        /// The final query is written in SQL CE's dialect: this writes the forms that MariaDB spells otherwise
        /// (TOP, DATEPART, DATEADD, GETDATE, LEN, CHARINDEX, ISNULL and CONVERT) the MariaDB way.
        /// </summary>
        private static string ToWorkerServerSQL(string SQL)
        {
            // Matches only at the very start, case-sensitively and with single spaces, so "SELECT
            // TOP(10) a FROM t" becomes "SELECT a FROM t LIMIT 10", the LIMIT being appended after
            // everything else.
            Match top = Regex.Match(SQL, @"^SELECT( DISTINCT)? TOP\((\d+)\)");
            if (top.Success)
                SQL = "SELECT" + top.Groups[1].Value + SQL.Substring(top.Length) + " LIMIT " + top.Groups[2].Value;
            // DATEPART(year, d) becomes EXTRACT(year FROM d), reusing the original closing
            // parenthesis.
            SQL = Regex.Replace(SQL, @"\bDATEPART\((\w+),", "EXTRACT($1 FROM ", RegexOptions.IgnoreCase);
            // Here and in the renames below only the function name changes; the arguments keep
            // their order.
            SQL = Regex.Replace(SQL, @"\bDATEADD\(", "TIMESTAMPADD(", RegexOptions.IgnoreCase);
            SQL = Regex.Replace(SQL, @"\bGETDATE\(\)", "NOW()", RegexOptions.IgnoreCase);
            SQL = Regex.Replace(SQL, @"\bLEN\(", "CHAR_LENGTH(", RegexOptions.IgnoreCase);
            SQL = Regex.Replace(SQL, @"\bCHARINDEX\(", "LOCATE(", RegexOptions.IgnoreCase);
            SQL = Regex.Replace(SQL, @"\bISNULL\(", "IFNULL(", RegexOptions.IgnoreCase);

            // CONVERT(type, value) becomes CAST(value AS type)
            for (Match cv = Regex.Match(SQL, @"\bCONVERT\((\w+),"); cv.Success; cv = Regex.Match(SQL, @"\bCONVERT\((\w+),"))
            {
                int end = cv.Index + cv.Length;
                // Starting at depth 1 just after the comma, the scan counts nested parentheses;
                // end++ runs after each check, so when depth reaches 0 end points one past the
                // matching ')'.
                for (int depth = 1; depth > 0; end++)
                {
                    if (SQL[end] == '(') depth++;
                    if (SQL[end] == ')') depth--;
                }
                string type = cv.Groups[1].Value.ToLower();
                // Only int, numeric and nvarchar are renamed; any other type passes through in
                // lower case.
                type = type == "int" ? "SIGNED" : type == "numeric" ? "DECIMAL(18,0)" : type == "nvarchar" ? "CHAR" : type;
                // The value text excludes the closing parenthesis and keeps any leading space, so
                // CONVERT(int, CHAR_LENGTH(x)) becomes CAST( CHAR_LENGTH(x) AS SIGNED).
                SQL = SQL.Substring(0, cv.Index) + "CAST(" + SQL.Substring(cv.Index + cv.Length, end - 1 - cv.Index - cv.Length) + " AS " + type + ")" + SQL.Substring(end);
            }
            return SQL;
        }

        /// <summary>
        /// Sets a public property by name through reflection after Convert.ChangeType to the
        /// property's type; a missing property or any exception during conversion or assignment
        /// returns false.
        /// </summary>
        private bool SetProperty(object obj, string propertyName, object val)
        {
            try
            {
                System.Reflection.PropertyInfo prop = obj.GetType().GetProperty(propertyName);

                if (prop == null)
                {
                    return false;
                }

                val = Convert.ChangeType(val, prop.PropertyType);
                prop.SetValue(obj, val, null);
                return true;
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Opens a late-bound ADODB connection and a server-side, static, read-only recordset,
        /// copies it into a disconnected client-side recordset, then closes the connection, so the
        /// returned object stays usable after the connection is gone.
        /// </summary>
        public object ExecuteADODBQuery(string SQL)
        {
            Type ConnType = typeof(ADODB.Connection);
            Type RecsetType = typeof(ADODB.Recordset);

            var conn = Activator.CreateInstance(ConnType);
            var rs1 = Activator.CreateInstance(RecsetType);


            object[] paraConn = { this._workerDBConnStr };
            ConnType.InvokeMember("ConnectionString", BindingFlags.SetProperty, null, conn, paraConn);

            ConnType.InvokeMember("Open", BindingFlags.InvokeMethod, null, conn, null);
            RecsetType.InvokeMember("CursorLocation", System.Reflection.BindingFlags.SetProperty, null, rs1, new object[] { ADODB.CursorLocationEnum.adUseServer });
            object[] paraRecset = { _workerDBServer != null ? ToWorkerServerSQL(SQL) : SQL, conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly, -1 };
            RecsetType.InvokeMember("Open", BindingFlags.InvokeMethod, null, rs1, paraRecset);
            // MakeRS must build the destination's fields before OpenAndFillRS opens it, because
            // fields cannot be appended to an open recordset.
            var rs2 = MakeRS((ADODB.Recordset)rs1);
            OpenAndFillRS((ADODB.Recordset)rs1, rs2);
            ConnType.InvokeMember("Close", BindingFlags.InvokeMethod, null, conn, null);

            return rs2;
        }

        /// <summary>
        /// Builds an empty recordset with the source's fields minus chapter fields, stripping a
        /// numeric prefix of 0_ up to 99_ from names. Clashing names get digits appended; a second
        /// 1_Amount after 0_Amount becomes Amount0. Copied attributes are limited to the row-ID
        /// flag when appending and to the key-column flag afterwards.
        /// </summary>
        private ADODB.Recordset MakeRS(ADODB.Recordset rsSource)
        { 
            // Purpose:    Create a disconnected recordset and return it
            // Input is an open recordset with data
            ADODB.Recordset rs2 = null; 

            rs2 = new ADODB.RecordsetClass();

            foreach (ADODB.Field fld in rsSource.Fields)
            {
                if (fld.Type == ADODB.DataTypeEnum.adChapter)
                {
                    continue;
                }
                string fieldName = fld.Name;                
                bool appended = false; 
                // Giving unique names to fields when appropriate
                for (int z = 0; z < 100; z++)
                {
                    string subname = z.ToString() + "_";
                    // A prefix longer than the name cannot match; this also stops the Substring
                    // call below from running past the end of the name.
                    if (subname.Length > fieldName.Length)
                    {
                        break;
                    }
                    if (subname == fieldName.Substring(0, subname.Length))
                    {
                        fieldName = fieldName.Substring(subname.Length);
                        try
                        {
                            rs2.Fields.Append(fieldName, fld.Type, fld.DefinedSize, (ADODB.FieldAttributeEnum)(fld.Attributes & (int)ADODB.FieldAttributeEnum.adFldRowID), null);
                            appended = true;
                            break;
                        }
                        catch
                        {
                            // Up to 100 numbered variants are tried; if all fail, appended stays
                            // false and the fallback loop below retries with the stripped name.
                            for (int zo = 0; zo < 100; zo++)
                            {
                                try
                                {
                                    string tester = fieldName + zo.ToString();
                                    rs2.Fields.Append(tester, fld.Type, fld.DefinedSize, (ADODB.FieldAttributeEnum)(fld.Attributes & (int)ADODB.FieldAttributeEnum.adFldRowID), null);
                                    appended = true;
                                    fieldName = tester;
                                    break;
                                }
                                catch
                                {
                                    // try next name
                                }
                            }    
                            break;
                        }
                    }
                }
                if (!appended)
                {
                    // Names without a recognised prefix land here. Suffixes accumulate on each
                    // failure, so Name becomes Name0, then Name01, then Name012.
                    for(int zoo = 0; zoo<5000; zoo++)
                    {
                        try
                        {
                            rs2.Fields.Append(fieldName, fld.Type, fld.DefinedSize, (ADODB.FieldAttributeEnum)(fld.Attributes & (int)ADODB.FieldAttributeEnum.adFldRowID), null); 
                            break;
                        }
                        catch
                        {
                            fieldName = fieldName + zoo.ToString();
                        }
                    }
                }
                // Precision and scale are copied after appending, under whatever name the field
                // finally received.
                rs2.Fields[fieldName].Precision = fld.Precision;
                rs2.Fields[fieldName].NumericScale = fld.NumericScale;
                int mask = (int)ADODB.FieldAttributeEnum.adFldKeyColumn;
                rs2.Fields[fieldName].Attributes = fld.Attributes & mask;
            }
            return rs2;
        }
        /// <summary>
        /// Opens the destination client-side and copies every source row into it. index counts only
        /// non-chapter fields, matching the fields MakeRS skipped, so positions line up.
        /// </summary>
        void OpenAndFillRS(ADODB.Recordset rsSource, ADODB.Recordset rsDest)
        {
            // Populate it and return it
            rsDest.CursorLocation = ADODB.CursorLocationEnum.adUseClient;
            rsDest.Open(System.Type.Missing, System.Type.Missing, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic, -1);
            // The destination is already open before these early returns, so a closed or empty
            // source still yields an open, empty recordset.
            if (rsSource.State == (int)ADODB.ObjectStateEnum.adStateClosed)
            {
                return;
            }
            if (rsSource.EOF && rsSource.BOF)
            {
                return;
            }
            // MoveFirst is skipped when the cursor type is unspecified or the recordset is already
            // positioned at BOF or EOF.
            if (rsSource.CursorType != ADODB.CursorTypeEnum.adOpenUnspecified)
            {
                if (rsSource.EOF == false && rsSource.BOF == false)
                    rsSource.MoveFirst();
            }
            while (rsSource.EOF == false)
            {
                rsDest.AddNew(System.Type.Missing, System.Type.Missing);
                int index = 0;
                foreach (ADODB.Field fld in rsSource.Fields)
                {
                    if (fld.Type == ADODB.DataTypeEnum.adChapter)
                    {
                        continue;
                    }

                    // DBNull values are not assigned, leaving that field of the new row unset.
                    if (fld.Value != DBNull.Value)
                    {
                        rsDest.Fields[index].Value = fld.Value;
                    }
                    index++;
                }
                rsDest.Update(System.Type.Missing, System.Type.Missing);
                rsSource.MoveNext();
            }
        }
    }
}
