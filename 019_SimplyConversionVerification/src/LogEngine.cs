using System;
using System.IO;
using System.Text;

namespace Simply.Conversion.Verification
{
    /// <summary>
    /// Writes the verification log: sections, database and SQL operations, and the status and fixing of
    /// tables, columns, constraints, records and security. Lines are kept until SaveLog appends them to the file.
    /// </summary>
    internal class LogEngine
    {
        public enum LogDbOperation
        {
            Open,
            Close,
            Repair,
            Backup,
            Restore
        }

        public enum LogSqlStatementType
        {
            Query,
            Update
        }

        public enum LogDbDataOperation
        {
            Add,
            Delete,
            Modify
        }

        public enum LogDbDataStatus
        {
            Missing,
            Extra,
            Corrupted,
            Modify,
            Orphaned,
            Error,
            Failure
        }

        private const string INDENT = "    ";

        private readonly string m_logPath;
        private readonly StringBuilder m_lines;
        private int m_indent;

        public LogEngine(string logPath)
        {
            m_logPath = logPath;
            m_lines = new StringBuilder();
            m_indent = 0;
        }

        /// <summary>
        /// The file the log is saved to
        /// </summary>
        public string LogPath
        {
            get { return m_logPath; }
        }

        public void Indent()
        {
            m_indent++;
        }

        public void Unindent()
        {
            if (m_indent > 0)
            {
                m_indent--;
            }
        }

        public void WriteRawLine(string line)
        {
            lock (m_lines)
            {
                for (int i = 0; i < m_indent; i++)
                {
                    m_lines.Append(INDENT);
                }
                m_lines.AppendLine(line);
            }
        }

        /// <summary>
        /// Writes a message of the verifier itself, such as the details behind a check
        /// </summary>
        public void LogInternalMsg(string message)
        {
            WriteRawLine(message);
        }

        public void WriteException(Exception e)
        {
            WriteRawLine(string.Format("Exception {0}: {1}", e.GetType().Name, e.Message));
        }

        public void WriteDbOperation(LogDbOperation operation, string dbPath)
        {
            WriteRawLine(string.Format("Database {0}: {1}", operation, dbPath));
        }

        public void WriteSqlStatement(LogSqlStatementType type, string sqlStatement)
        {
            WriteRawLine(string.Format("SQL {0}: {1}", type, sqlStatement));
        }

        public void WriteTableStatus(LogDbDataStatus status, string tableName)
        {
            WriteRawLine(string.Format("Table {0}: {1}", tableName, status));
        }

        public void WriteColumnStatus(LogDbDataStatus status, string tableName, string columnName, string newColumnName = null)
        {
            WriteRawLine(string.Format("Column {0}.{1}: {2}{3}", tableName, columnName, status, Renamed(newColumnName)));
        }

        public void WriteConstraintStatus(LogDbDataStatus status, string tableName, string constraintName, string newConstraintName = null)
        {
            WriteRawLine(string.Format("Constraint {0}.{1}: {2}{3}", tableName, constraintName, status, Renamed(newConstraintName)));
        }

        public void WriteRecordStatus(LogDbDataStatus status, string tableName, params object[] fields)
        {
            WriteRawLine(string.Format("Record {0} ({1}): {2}", tableName, JoinFields(fields), status));
        }

        public void WriteSecurityStatus(LogDbDataStatus status, string tableName, string name)
        {
            WriteRawLine(string.Format("Security {0} for {1}: {2}", tableName, name, status));
        }

        public void WriteSecurityRights(DbSecurity security, bool isGroup, string name)
        {
            int rights = isGroup ? security.GroupRights[name] : security.UserRights[name];
            WriteRawLine(string.Format("Rights on {0} of {1} {2}: {3}", security.TableName, isGroup ? "group" : "user", name, rights));
        }

        public void WriteTableOperation(LogDbDataOperation operation, string tableName)
        {
            WriteRawLine(string.Format("{0} table {1}", operation, tableName));
        }

        public void WriteColumnOperation(LogDbDataOperation operation, string tableName, string columnName)
        {
            WriteRawLine(string.Format("{0} column {1}.{2}", operation, tableName, columnName));
        }

        public void WriteConstraintOperation(LogDbDataOperation operation, string tableName, string constraintName)
        {
            WriteRawLine(string.Format("{0} constraint {1}.{2}", operation, tableName, constraintName));
        }

        public void WriteRecordOperation(LogDbDataOperation operation, string tableName, params object[] fields)
        {
            WriteRawLine(string.Format("{0} record {1} ({2})", operation, tableName, JoinFields(fields)));
        }

        /// <summary>
        /// Appends the lines written so far to the log file
        /// </summary>
        public void SaveLog()
        {
            lock (m_lines)
            {
                try
                {
                    Directory.CreateDirectory(Path.GetDirectoryName(m_logPath));
                    File.AppendAllText(m_logPath, m_lines.ToString());
                    m_lines.Length = 0;
                }
                catch (IOException)
                {
                    // keep the lines for the next save
                }
            }
        }

        private static string Renamed(string newName)
        {
            return (newName == null) ? "" : " -> " + newName;
        }

        private static string JoinFields(object[] fields)
        {
            if (fields == null)
            {
                return "";
            }
            string[] values = new string[fields.Length];
            for (int i = 0; i < fields.Length; i++)
            {
                values[i] = (fields[i] == null || fields[i] == DBNull.Value) ? "NULL" : fields[i].ToString();
            }
            return string.Join(", ", values);
        }
    }
}
