/*
 * Base for database engines that pairs one connection with a set of database files, a stack of
 * open transactions and an optional backup of those files. Construction runs Initialize and, with
 * arguments, SetConnection, which asks the subclass for the files object, the connection object
 * and the connection string in that order. Transactions nest: each BeginTransaction pushes onto
 * the stack, and commit or discard pops the top one. The connection will not close or reopen while
 * any transaction remains. Schema changes are turned into SQL by the subclass's SqlBuilder and run
 * one statement at a time through ExecuteCommand, stopping at the first failure.
 */
using System;
using System.IO.Compression;
using System.Data;
using System.Data.Common;
using System.Collections.Generic;
using System.Windows.Forms;

using LorriTo.Globals;

namespace Simply.Conversion.Verification
{
    internal abstract class DbEngine
    {
        /// <summary>
        /// Runs Initialize only, so Connection stays null until SetConnection is called; members
        /// that use Connection need that call first.
        /// </summary>
        public DbEngine()
        {
            Initialize();
        }
        /// <summary>
        /// Initialize is virtual, so a subclass override runs here before the subclass's own
        /// constructor body has run.
        /// </summary>
        public DbEngine(string dbPath, string userName, string password, bool isExclusive)
        {
            Initialize();
            SetConnection(dbPath, userName, password, isExclusive);
        }
        public string DbPath
        {
            get
            {
                // Stays empty until SetConnection has created the files object.
                if (DbFiles == null)
                {
                    return "";
                }
                return DbFiles.DbPath;
            }
        }
        public IDbConnection Connection
        {
            get { return m_connection; }
            private set { m_connection = value; }
        }
        /// <summary>
        /// Innermost open transaction, or null when none is open.
        /// </summary>
        public IDbTransaction Transaction
        {
            get
            {
                if (Transactions.Count > 0)
                {
                    return Transactions.Peek();
                }
                return null;
            }
        }
        /// <summary>
        /// Each read asks DbManager for a new engine over the backup's database path, with the same
        /// exclusive flag and the default credentials for that kind of file; null when no backup is
        /// held.
        /// </summary>
        public DbEngine BackupCopy
        {
            get
            {
                if (m_dbBackup != null)
                {
                    return DbManager.Instance.GetDbEngine(m_dbBackup.BackupFiles.DbPath, IsExclusive);
                }
                return null;
            }
        }
        protected string ConnectionString
        {
            get { return m_connectionString; }
            private set { m_connectionString = value; }
        }
        protected Stack<IDbTransaction> Transactions
        {
            get { return m_transactions; }
        }
        protected string UserName
        {
            get { return m_userName; }
            private set { m_userName = value; }
        }
        protected string Password
        {
            get { return m_password; }
            private set { m_password = value; }
        }
        protected bool IsExclusive
        {
            get { return m_isExclusive; }
            private set { m_isExclusive = value; }
        }
        protected DbFiles DbFiles
        {
            get { return m_dbFiles; }
            private set { m_dbFiles = value; }
        }
        private BackupItem BackupItem
        {
            get { return m_dbBackup; }
            set { m_dbBackup = value; }
        }
        /// <summary>
        /// Keeps at most one backup: if one is already held it returns true without copying again.
        /// Otherwise the result of BackupFiles is stored, and a null result means failure.
        /// </summary>
        public bool Backup(ProgressTracker progressTracker)
        {
            if (BackupItem != null)
            {
                return true;
            }

            if ((BackupItem = BackupManager.Instance.BackupFiles(DbFiles, progressTracker)) != null)
            {
                return true;
            }
            return false;
        }
        public virtual bool Restore(bool reverse, ProgressTracker progressTracker)
        {
            // Does nothing and returns false unless Backup has succeeded.
            if (BackupItem != null)
            {
                int numFilesToCopy = BackupItem.BackupFiles.NumFilesInFolder;

                if (progressTracker != null)
                {
                    // The tracker is given twice the file count plus one steps, so 3 files gives
                    // 7. One step is reported before the restore and the file count after it
                    // succeeds, and the tracker is also passed to the restore and compression
                    // calls.
                    progressTracker.AddProgress(SimplyConstants.ReplaceSimplyTags(Resources.Strings.VERIFICATION_BACKINGUP),
                                                (numFilesToCopy * 2) + 1, false);
                }
                if (progressTracker != null)
                {
                    progressTracker.UpdateProgress(1);
                }
                if (BackupManager.Instance.RestoreFiles(BackupItem, reverse, progressTracker))
                {
                    if (progressTracker != null)
                    {
                        progressTracker.UpdateProgress(numFilesToCopy);
                    }

                    // Compression runs only after a successful restore, and its result does not
                    // change the returned true.
                    BackupManager.Instance.CompressBackups(BackupItem, true, progressTracker);

                    return true;
                }
            }
            return false;
        }
        /// <summary>
        /// The held backup is forgotten even when removal fails, so a later Backup makes a fresh
        /// one. With no backup held there is nothing to remove, and it reports success.
        /// </summary>
        public bool RemoveBackup(ProgressTracker progressTracker)
        {
            if (BackupItem != null)
            {
                bool isRemoved = BackupManager.Instance.RemoveBackups(BackupItem, progressTracker);
                BackupItem = null;
                return isRemoved;
            }
            return true;
        }
        /// <summary>
        /// ClearConnection is a hook that does nothing here. The connection object is kept and only
        /// its string is rebuilt, and an empty string leaves the previous one on the connection.
        /// </summary>
        public void ResetConnection()
        {
            ClearConnection();
            ConnectionString = BuildConnectionString();
            if (ConnectionString.Length > 0)
            {
                Connection.ConnectionString = ConnectionString;
            }
        }
        /// <summary>
        /// Files, credentials and the exclusive flag are stored before the connection object and
        /// string are built, so the subclass factories can read them. An empty string is not
        /// assigned to the connection.
        /// </summary>
        public void SetConnection(string dbPath, string userName, string password, bool isExclusive)
        {
            DbFiles = CreateDbFiles(dbPath);
            UserName = userName;
            Password = password;
            IsExclusive = isExclusive;
            Connection = CreateConnection();
            ConnectionString = BuildConnectionString();
            if (ConnectionString.Length > 0)
            {
                Connection.ConnectionString = ConnectionString;
            }
        }
        /// <summary>
        /// Requires Connection to exist, which means SetConnection must have run.
        /// </summary>
        public bool IsConnectionSet()
        {
            return Connection.ConnectionString != "";
        }
        public virtual void ClearConnection()
        {
        }
        /// <summary>
        /// Refuses while any transaction is open, because CloseConnection then returns false.
        /// Otherwise it closes first, so an already open connection is reopened. Open failures are
        /// logged and reported as false rather than thrown.
        /// </summary>
        public bool OpenConnection()
        {
            if (!CloseConnection())
            {
                return false;
            }
            try
            {
                Connection.Open();
            }
            catch (Exception e)
            {
                LogManager.Instance.LogEngine.WriteException(e);
                return false;
            }
            return true;
        }
        public bool CloseConnection()
        {
            if (Transactions.Count <= 0)
            {
                Connection.Close();
                return true;
            }
            return false;
        }
        /// <summary>
        /// A second call pushes another transaction on top, and Transaction then returns the latest
        /// one.
        /// </summary>
        public bool BeginTransaction()
        {
            IDbTransaction transaction = Connection.BeginTransaction();

            if (transaction == null)
            {
                return false;
            }

            Transactions.Push(transaction);

            return true;
        }
        /// <summary>
        /// Rolls back only the innermost transaction; with none open it does nothing.
        /// </summary>
        public void DiscardTransaction()
        {
            IDbTransaction transaction = null;
            if (Transactions.Count > 0)
            {
                transaction = Transactions.Pop();
                transaction.Rollback();
            }
        }
        /// <summary>
        /// Commits only the innermost transaction, so nested ones must each be committed or
        /// discarded before the connection can close.
        /// </summary>
        public void CommitTransaction()
        {
            IDbTransaction transaction = null;
            if (Transactions.Count > 0)
            {
                transaction = Transactions.Pop();
                transaction.Commit();
            }
        }
        /// <summary>
        /// Engines without an ADOX catalog keep these defaults: false, null and no-op.
        /// </summary>
        public virtual bool HasAdoxCatelog()
        {
            return false;
        }
        public virtual ADOX.Catalog OpenAdoxCatalog()
        {
            return null;
        }
        public virtual void CloseAdoxCatalog()
        {
        }
        public virtual ADOX.Catalog GetAdoxCatalog()
        {
            return null;
        }
        public abstract bool RepairDb();
        public abstract bool ExecuteCommand(string sqlStatement);
        public abstract SqlBuilder GetSqlBuilder();
        public abstract List<string> GetTableList();
        public abstract List<DbTableConstraint> GetTableConstraints(string tableName);
        public abstract DbSecurity GetTableSecurity(string tableName);
        public abstract bool SetTableSecurity(DbSecurity security);
        public abstract DbDataAdapter GetDataAdapter(string sqlStatement);
        public abstract DbDataAdapter GetDataAdapterForTable(string tableName);
        public abstract DbDataAdapter GetDataAdapterForTable(string tableName, string sqlStatement);
        /// <summary>
        /// Runs the CREATE statement, then one statement for each unique constraint on the
        /// DataTable; other constraint kinds are not added. If a constraint fails, the created
        /// table stays.
        /// </summary>
        public virtual bool CreateTable(DataTable table)
        {
            SqlBuilder sqlBuilder = GetSqlBuilder();
            if (!ExecuteCommand(sqlBuilder.BuildCreateTableSqlString(table)))
            {
                return false;
            }
            foreach (var constraint in table.Constraints)
            {
                if (constraint is UniqueConstraint)
                {
                    if (!ExecuteCommand(sqlBuilder.BuildAddConstraintSqlString(table.TableName, (UniqueConstraint)constraint)))
                    {
                        return false;
                    }
                }
            }
            return true;
        }
        public virtual bool DropTable(string tableName)
        {
            SqlBuilder sqlBuilder = GetSqlBuilder();
            return ExecuteCommand(sqlBuilder.BuildDropTableSqlString(tableName));
        }
        /// <summary>
        /// Rebuilds a table to a new layout in place. It copies the existing table to name +
        /// "_orig" (Customers becomes Customers_orig), drops the original, creates it from toTable,
        /// copies rows across using columnsMap, then drops the copy. Both tables must carry the
        /// same name, or it returns false before any SQL runs. If a step after the copy fails, the
        /// _orig table remains.
        /// </summary>
        public virtual bool ModifyTable(DataTable fromTable, DataTable toTable, Dictionary<string, string> columnsMap)
        {
            string tempTableName;

            SqlBuilder sqlBuilder = GetSqlBuilder();

            if (!fromTable.TableName.Equals(toTable.TableName))
            {
                return false;
            }
            tempTableName = fromTable.TableName + "_orig";

            if (!ExecuteCommand(sqlBuilder.BuildCopyTableSqlString(toTable.TableName, tempTableName)))
            {
                return false;
            }

            if (!ExecuteCommand(sqlBuilder.BuildDropTableSqlString(toTable.TableName)))
            {
                return false;
            }

            if (!CreateTable(toTable))
            {
                return false;
            }

            // The value copy reads from the temporary table, so fromTable is renamed for the
            // builder and renamed back on both outcomes.
            fromTable.TableName = tempTableName;

            if (!ExecuteCommand(sqlBuilder.BuildCopyTableValuesSqlString(fromTable, toTable, columnsMap)))
            {
                fromTable.TableName = toTable.TableName;
                return false;
            }

            fromTable.TableName = toTable.TableName;

            if (!ExecuteCommand(sqlBuilder.BuildDropTableSqlString(tempTableName)))
            {
                return false;
            }
            return true;
        }
        public virtual bool AddColumn(string tableName, DataColumn column, string insertAfter)
        {
            SqlBuilder sqlBuilder = GetSqlBuilder();
            return ExecuteCommand(sqlBuilder.BuildAddColumnSqlString(tableName, column, insertAfter));
        }
        public virtual bool DropColumn(string tableName, string columnName)
        {
            SqlBuilder sqlBuilder = GetSqlBuilder();
            return ExecuteCommand(sqlBuilder.BuildDropColumnSqlString(tableName, columnName));
        }
        public virtual bool ModifyColumn(string tableName, DataColumn column)
        {
            SqlBuilder sqlBuilder = GetSqlBuilder();
            return ExecuteCommand(sqlBuilder.BuildModifyColumnSqlString(tableName, column));
        }
        public virtual bool AddUniqueConstraint(string tableName, UniqueConstraint constraint)
        {
            SqlBuilder sqlBuilder = GetSqlBuilder();
            return ExecuteCommand(sqlBuilder.BuildAddConstraintSqlString(tableName, constraint));
        }
        public virtual bool DropUniqueConstraint(string tableName, string constraintName)
        {
            SqlBuilder sqlBuilder = GetSqlBuilder();
            return ExecuteCommand(sqlBuilder.BuildDropConstraintSqlString(tableName, constraintName));
        }
        public virtual bool ModifyUniqueConstraint(string tableName, UniqueConstraint constraint)
        {
            SqlBuilder sqlBuilder = GetSqlBuilder();
            return ExecuteCommand(sqlBuilder.BuildModifyConstraintSqlString(tableName, constraint));
        }
        protected abstract IDbConnection CreateConnection();
        protected abstract string BuildConnectionString();
        protected abstract DbFiles CreateDbFiles(string path);
        /// <summary>
        /// Resets all state to empty: blank strings, no connection, no files, no backup and a fresh
        /// empty transaction stack.
        /// </summary>
        protected virtual void Initialize()
        {
            m_connectionString = "";
            m_connection = null;
            m_transactions = new Stack<IDbTransaction>();
            m_userName = "";
            m_password = "";
            m_isExclusive = false;
            m_dbFiles = null;
            m_dbBackup = null;
        }
        private string m_connectionString;
        private IDbConnection m_connection;
        /// <summary>
        /// Open transactions, with the innermost on top.
        /// </summary>
        private Stack<IDbTransaction> m_transactions;
        private string m_userName;
        private string m_password;
        private bool m_isExclusive;
        private DbFiles m_dbFiles;
        private BackupItem m_dbBackup;
    }
}
