/*
 * Runs the verifier's database work against MySQL. It builds connection strings, runs SQL and
 * hands out data adapters on the base connection and transaction, and reads table and index lists
 * with SHOW queries. It also repairs tables whose .frm file is orphaned. Pinging the server,
 * closing its connections and setting file permissions go through a connection manager service;
 * each of these calls opens its own client with GetServiceClient and releases it with
 * CloseServiceClient. RepairDb opens the connection, runs FixOrphanedTableFiles and closes the
 * connection again, and RemovedOrphanedFile then reports whether any file was deleted.
 */
using System;
using System.IO;
using System.Data;
using System.Data.OleDb;
using System.Data.Common;
using System.Collections.Generic;

using MySql.Data.MySqlClient;
using Simply.ConnectionManagerService;
using Simply.ConnectionManagerServiceClient;

namespace Simply.Conversion.Verification {
	using ConnectionManagerServiceClient = global::Simply.ConnectionManagerServiceClient.ConnectionManagerServiceClient;

	class MySqlDbEngine : DbEngine {
		#region "Private Members"
		/// <summary>
		/// Set on the first .frm deletion in RemoveFrmFile and never cleared by this class, so once
		/// any repair has removed a file it stays true for the engine's lifetime.
		/// </summary>
		bool m_removedOrphanedFile;
		#endregion

		public MySqlDbEngine() { }
		public MySqlDbEngine(string dbPath, string userName, string password, bool isExclusive)
			: base(dbPath, userName, password, isExclusive) { }

		#region "Public Members"
		public bool RemovedOrphanedFile {
			get { return m_removedOrphanedFile; }
		}
		#endregion

		/// <summary>
		/// Casts the base DbFiles to MySqlFiles, which is what CreateDbFiles returns; the result is
		/// null if DbFiles is of another type.
		/// </summary>
		private MySqlFiles MySqlFiles {
			get { return DbFiles as MySqlFiles; }
		}

		#region "Public Methods"
		/// <summary>
		/// Permissions on the restored data folder are set only after the base restore succeeds,
		/// and the result of that call does not change the return value.
		/// </summary>
		public override bool Restore(bool reverse, ProgressTracker progressTracker) {
			if (base.Restore(reverse, progressTracker)) {
				SetFilesPermissions(MySqlFiles.FullFolderFilePath, MySqlFiles.Extension);
				return true;
			}
			return false;
		}

		/// <summary>
		/// Asks the connection manager service to close the database server serving this data
		/// folder, rather than closing the ADO.NET connection.
		/// </summary>
		public override void ClearConnection() {
			CloseClientConnection(MySqlFiles.FullFolderFilePath);
		}

		/// <summary>
		/// Returns false on any exception, including one rethrown by FixOrphanedTableFiles for a
		/// table it cannot repair; the connection is closed on both paths.
		/// </summary>
		public override bool RepairDb() {
			try {
				OpenConnection();
				string dbPath = String.Copy(DbPath);
				LogManager.Instance.LogEngine.WriteDbOperation(LogEngine.LogDbOperation.Repair, dbPath);

				FixOrphanedTableFiles();

				CloseConnection();
			} catch (Exception ex) {
				LogManager.Instance.LogEngine.WriteException(ex);
				CloseConnection();
				return false;
			}
			return true;
		}

		/// <summary>
		/// Runs a non-query inside the current transaction when there is one. The statement is
		/// logged before the empty check, so an empty string is logged and reports true without
		/// reaching the server. MySQL and other provider errors are logged and reported as false.
		/// </summary>
		public override bool ExecuteCommand(string sqlStatement) {
			MySqlCommand cmd = new MySqlCommand(sqlStatement, Connection as MySqlConnection);
			MySqlTransaction transaction = Transaction as MySqlTransaction;
			if (transaction != null) {
				cmd.Transaction = transaction;
			};

			LogManager.Instance.LogEngine.WriteSqlStatement(LogEngine.LogSqlStatementType.Update, sqlStatement);

			try {
				//Execute only if there is text on command
				if (sqlStatement.Length > 0) {
					cmd.ExecuteNonQuery();
				}
			} catch (MySqlException mySqlEx) {
				LogManager.Instance.LogEngine.WriteException(mySqlEx);
				return false;
			} catch (DbException dbEx) {
				LogManager.Instance.LogEngine.WriteException(dbEx);
				return false;
			}
			return true;
		}

		public override SqlBuilder GetSqlBuilder() {
			return new MySqlBuilder();
		}

		/// <summary>
		/// Reads SHOW TABLES and takes column 0 of each row. Returns null both when the query
		/// cannot be added to the DataSet and when the database has no tables, so callers never get
		/// an empty list.
		/// </summary>
		public override List<string> GetTableList() {
			DbTable showTablesTable = new DbCustomTable("Tables", "show tables;");
			DataSet ds = new DataSet();
			if (showTablesTable.AddToDataSet(this, ds)) {
				DataTable schemaTable = ds.Tables[0];
				if (schemaTable.Rows.Count > 0) {
					List<string> tableList = new List<string>(schemaTable.Rows.Count);
					foreach (DataRow row in schemaTable.Rows) {
						tableList.Add(row[0] as string);
					}
					return tableList;
				}
			}
			return null;
		}

		/// <summary>
		/// Each SHOW INDEX row is one column of one index, so rows are grouped by Key_name. For
		/// rows PRIMARY(id), ix(a), ix(b) the result is PRIMARY [id] and ix [a, b]. Uniqueness
		/// comes from Non_unique on the first row of each key, and only the key named PRIMARY
		/// counts as primary. Returns null if the query fails and an empty list for a table without
		/// indexes.
		/// </summary>
		public override List<DbTableConstraint> GetTableConstraints(string tableName) {
			DbTable showIndexesTable = new DbCustomTable("Indexes", string.Format("show index from {0};", tableName));
			DataSet ds = new DataSet();
			if (showIndexesTable.AddToDataSet(this, ds)) {
				DataTable schemaTable = ds.Tables[0];
				Dictionary<string, DbTableConstraint> constraints = new Dictionary<string, DbTableConstraint>();
				// Keeps the keys in first-seen order, which the dictionary alone does not promise.
				List<string> constraintNames = new List<string>();

				bool bIsUnique, bIsPrimary;
				string key;
				foreach (DataRow row in schemaTable.Rows) {
					key = (string)row["Key_name"];
					bIsUnique = Convert.ToInt64(row["Non_unique"]) == 0;
					bIsPrimary = key == "PRIMARY";
					long iSequence = Convert.ToInt64(row["Seq_in_index"]);
					string column = (string)row["Column_name"];

					if (constraints.ContainsKey(key)) {
						// Columns follow the order in which the server returns the rows.
						constraints[key].Columns.Add(column);
					} else {
						constraintNames.Add(key);
						constraints.Add(key, new DbTableConstraint(key, bIsUnique, bIsPrimary));
						constraints[key].Columns.Add(column);
					}
				}

				List<DbTableConstraint> retValue = new List<DbTableConstraint>();
				foreach (string name in constraintNames) {
					retValue.Add(constraints[name]);
				}
				return retValue;
			}
			return null;
		}

		/// <summary>
		/// Table security is not handled for MySQL: this returns null and SetTableSecurity always
		/// returns false.
		/// </summary>
		public override DbSecurity GetTableSecurity(string tableName) {
			return null;
		}

		public override bool SetTableSecurity(DbSecurity security) {
			return false;
		}

		/// <summary>
		/// Constructing MySqlCommandBuilder on the adapter attaches it, so the adapter can generate
		/// INSERT, UPDATE and DELETE commands from the SELECT when Update is called. The builder
		/// object itself need not be kept.
		/// </summary>
		public override DbDataAdapter GetDataAdapter(string sqlStatement) {
			LogManager.Instance.LogEngine.WriteSqlStatement(LogEngine.LogSqlStatementType.Query, sqlStatement);
			MySqlDataAdapter adapter = new MySqlDataAdapter(sqlStatement, Connection as MySqlConnection);
			new MySqlCommandBuilder(adapter);
			return adapter;
		}

		public override DbDataAdapter GetDataAdapterForTable(string tableName) {
			return GetDataAdapterForTable(tableName, string.Format("SELECT * FROM {0}", tableName));
		}

		public override DbDataAdapter GetDataAdapterForTable(string tableName, string sqlStatement) {
			MySqlDataAdapter adapter = new MySqlDataAdapter();
			new MySqlCommandBuilder(adapter);
			// Maps the default "Table" source name to tableName, so Fill loads the rows into a
			// DataTable named after the table instead of "Table".
			adapter.TableMappings.Add("Table", tableName);
			LogManager.Instance.LogEngine.WriteSqlStatement(LogEngine.LogSqlStatementType.Query, sqlStatement);
			MySqlCommand selectCommand = new MySqlCommand(sqlStatement, Connection as MySqlConnection);
			adapter.SelectCommand = selectCommand;
			return adapter;
		}

		/// <summary>
		/// Drops the old constraint, then adds the new one. If the drop fails nothing is added, and
		/// if the add fails the table is left without the constraint.
		/// </summary>
		public override bool ModifyUniqueConstraint(string tableName, UniqueConstraint constraint) {
			if (!DropUniqueConstraint(tableName, constraint.ConstraintName)) {
				return false;
			} else if (!AddUniqueConstraint(tableName, constraint)) {
				return false;
			}
			return true;
		}
		#endregion

		#region "Protected Methods"
		protected override IDbConnection CreateConnection() {
			return new MySqlConnection();
		}

		/// <summary>
		/// When IsExclusive is false, the short-circuit skips both service calls and a full string
		/// is always built. The database name is fixed to Simply, and host and port come from the
		/// connection manager service for this data folder.
		/// </summary>
		protected override string BuildConnectionString() {
			string fullFolderFilePath = MySqlFiles.FullFolderFilePath;
			string hostName = "";
			string port = "";

			bool bServerRunning = IsExclusive && PingConnection(fullFolderFilePath) && IsServerRunning(fullFolderFilePath);
			//SchedulesOnly Mode, Sim machine is running already, do not need to connect and do not kill the service
			if (bServerRunning) {
				return "";
			}

			GetConnectionInfo(fullFolderFilePath, ref hostName, ref port);

			return String.Format("Data Source={0};Database={1};User Id={2};Password={3};Port={4}",
				hostName, "Simply", UserName, Password, port);
		}

		protected override DbFiles CreateDbFiles(string path) {
			return new MySqlFiles(path);
		}
		#endregion

		#region "Private Members"

		#region "Common Methods"

		/// <summary>
		/// Probes every table with SELECT ... LIMIT 1. A table that fails with MySQL error 1146
		/// (table does not exist) and whose name matches a history-table prefix counts as orphaned.
		/// Its rows in other tables are cleaned, its .frm file is deleted, and its two-digit suffix
		/// may lower the price-sheet or price fix index. Any other error ends the log indent and is
		/// rethrown to RepairDb. Afterwards every table in an affected group, from the lowest index
		/// through 5, is dropped.
		/// </summary>
		private void FixOrphanedTableFiles() {
			LogManager.Instance.LogEngine.WriteRawLine("Begin: Attempting repair...");
			LogManager.Instance.LogEngine.Indent();

			List<string> tables = GetTableList();
			List<string> users = GetUserLisst();

			//PriceSheet fixup indexer
			short iPriceSheetTableFix = 6;
			short iPriceTableFix = 6;

			//Tables that need repair on PriceSheet
			List<string> priceSheetList = new List<string>();
			priceSheetList.Add("tPySH0");
			priceSheetList.Add("tPyS1H0");
			priceSheetList.Add("tPyS2H0");
			//Table that need repair on Price table
			List<string> priceList = new List<string>();
			priceList.Add("tBgtAH0");
			priceList.Add("tPjBFH0");

			foreach (string table in tables) {
				try {
					//Try to run SELECT on the table
					MySqlCommand cmd = new MySqlCommand(string.Format("SELECT * FROM {0} LIMIT 1", table), Connection as MySqlConnection);
					MySqlTransaction transaction = Transaction as MySqlTransaction;
					if (transaction != null) {
						cmd.Transaction = transaction;
					};
					cmd.ExecuteNonQuery();
				} catch (MySqlException ex) {
					if (ex.Number == 1146 && IsOrphanedFileToRemove(table)) {
						LogManager.Instance.LogEngine.WriteRawLine(string.Format("File {0}.frm is orphaned", table));

						//Removing dependency for orphaned file
						this.CleanupRelatedTables(table, users);

						foreach (string priceSheetTable in priceSheetList) {
							//If is a table on PriceSheetRepair group calculate fixup
							if (table.StartsWith(priceSheetTable, true, System.Globalization.CultureInfo.InvariantCulture)) {
								try {
									// The last two characters are the suffix, so tPySH03 gives 3.
									// A non-numeric suffix throws, which is swallowed and leaves
									// the index unchanged.
									short tableEnd = System.Convert.ToInt16(table.Substring(table.Length-2));
									if (tableEnd < iPriceSheetTableFix) {
										iPriceSheetTableFix = tableEnd;
									}
								} catch (Exception) { }
							}
						}

						foreach (string priceTable in priceList) {
							//If is a table on PriceRepair group calculate fixup
							if (table.StartsWith(priceTable, true, System.Globalization.CultureInfo.InvariantCulture)) {
								try {
									short tableEnd = System.Convert.ToInt16(table.Substring(table.Length-2));
									if (tableEnd < iPriceTableFix) {
										iPriceTableFix = tableEnd;
									}
								} catch (Exception) { }
							}
						}
						RemoveFrmFile(table);
					} else {
						LogManager.Instance.LogEngine.Unindent();
						LogManager.Instance.LogEngine.WriteRawLine("End: Attempting repair...");
						throw ex;
					}
				}
			}

			//Fix all PriceSheet related tables that are after the table missing the frm file
			for (int i = iPriceSheetTableFix; i <= 5; i++) {
				foreach (string priceSheetTable in priceSheetList) {
					this.DropTable(priceSheetTable + i.ToString(), users);
				}
			}

			//Fix all Price related tables that are after the table missing the frm file
			for (int i = iPriceTableFix; i <= 5; i++) {
				foreach (string priceTable in priceList) {
					this.DropTable(priceTable + i.ToString(), users);
				}
			}
			LogManager.Instance.LogEngine.Unindent();
			LogManager.Instance.LogEngine.WriteRawLine("End: Attempting repair...");
		}

		/// <summary>
		/// True when the table name starts, case-insensitively, with any history-table prefix from
		/// the data dictionary. Only such tables are repaired; any other missing table stops the
		/// repair.
		/// </summary>
		private bool IsOrphanedFileToRemove(string tableName) {
			//Check if the file is on the fix list
			SimplyDataDictionary_15001CAN dd = new SimplyDataDictionary_15001CAN();
			foreach (string histTablePrefix in dd.HistTablesList) {
				if (tableName.StartsWith(histTablePrefix, true, System.Globalization.CultureInfo.InvariantCulture)) {
					return true;
				}
			}

			return false;
		}

		/// <summary>
		/// Returns true only when the service reports Success; host name and port come back through
		/// the ref parameters.
		/// </summary>
		private bool GetConnectionInfo(string dbPath, ref string hostName, ref string port) {
			ConnectionManagerServiceClient client = new ConnectionManagerServiceClient();
			ConnectionManagerError ret = client.GetConnectionInfo(dbPath, ref hostName, ref port);

			return (ConnectionManagerError.Success == ret);
		}

		private bool PingConnection(string dbPath) {
			ConnectionManagerServiceClient client = GetServiceClient(dbPath);
			if (client != null) {
				ConnectionManagerError ret = client.Ping();
				CloseServiceClient(client);
				return (ConnectionManagerError.Success == ret);
			}
			return false;
		}

		private bool IsServerRunning(string dbPath) {
			ConnectionManagerServiceClient client = GetServiceClient(dbPath);
			if (client != null) {
				bool bIsServerRunning = false;
				ConnectionManagerError ret = client.IsServerRunning(dbPath, ref bIsServerRunning);
				CloseServiceClient(client);
				// The service result and the reported flag must both agree before the server
				// counts as running.
				return (bIsServerRunning && ConnectionManagerError.Success == ret);
			}
			return false;
		}

		private bool CloseClientConnection(string dbPath) {
			ConnectionManagerServiceClient client = GetServiceClient(dbPath);
			if (client != null) {
				ConnectionManagerError ret = client.CloseDbServerByPath(dbPath, false);
				CloseServiceClient(client);
				return (ConnectionManagerError.Success == ret);
			}
			return false;
		}

		/// <summary>
		/// Registers channels and starts a client for the data folder. On failure the channels are
		/// unregistered again and null is returned. Every caller that gets a client passes it to
		/// CloseServiceClient after its single request.
		/// </summary>
		private ConnectionManagerServiceClient GetServiceClient(string dbPath) {
			ConnectionManagerServiceClient client = new ConnectionManagerServiceClient();
			client.RegisterChannels();

			string sSimplyDir = "";
			ConnectionManagerError ret = client.StartClient(dbPath, ref sSimplyDir);
			if (ret == ConnectionManagerError.Success) {
				return client;
			}

			client.UnregisterChannels();
			return null;
		}

		private void CloseServiceClient(ConnectionManagerServiceClient client) {
			client.UnregisterChannels();
		}

		/// <summary>
		/// Asks the service to apply MySQL permissions for files with the given extension; the path
		/// only decides which service client is started.
		/// </summary>
		private bool SetFilesPermissions(string dbPath, string dbFileExt) {
			ConnectionManagerServiceClient client = GetServiceClient(dbPath);
			if (client != null) {
				ConnectionManagerError ret = client.SetMySQLDBPermissions(dbFileExt);
				CloseServiceClient(client);
				return ConnectionManagerError.Success == ret;
			}
			return false;
		}
		#endregion

		#region "Fix Orphan Table Methods"

		/// <summary>
		/// Return the current users in the system
		/// </summary>
		/// <returns>list with current users in the sytem </returns>
		private List<string> GetUserLisst() {
			// Reads MySQL account names so their grants can be revoked, and a failed fill is
			// swallowed, yielding an empty list. Rows with a null user are skipped, and the winsim
			// account, compared case-insensitively, is left out.
			DbDataAdapter usersAdapter = GetDataAdapter("SELECT user from MySQL.user");
			DataSet usersDs = new DataSet();
			if (usersAdapter != null) {
				try {
					usersAdapter.Fill(usersDs, "User");
				} catch (DbException) { }
			}

			List<string> users = new List<string>();
			if (usersDs.Tables.Count > 0) {
				foreach (DataRow row in usersDs.Tables[0].Rows) {
					if (row[0] != DBNull.Value) {
						string user = (string)row["User"];
						if (String.Compare(user, "winsim", true) != 0) {
							users.Add(user);
						}
					}
				}
			}

			return users;
		}

		/// <summary>
		/// Remove .frm file for the specified table
		/// </summary>
		/// <param name="tableName">Name of the table to prepare to fix the orphaned frm file</param>
		private void RemoveFrmFile(string tableName) {
			// For data folder C:\db\co.SAJ and table tPySH03 the path is
			// C:\db\co.SAJ\simply\tPySH03.frm.
			string tableFrmFile = (DbFiles as MySqlFiles).SimplyTableFilesFolderPath + tableName + ".frm";
			File.Delete(tableFrmFile);
			if (!m_removedOrphanedFile) {
				m_removedOrphanedFile = true;
			}
			LogManager.Instance.LogEngine.WriteRawLine(string.Format("Removed file {0}.frm", tableName));
		}

		/// <summary>
		/// Try to drop the specified table and remove related information to the table form the db
		/// </summary>
		/// <param name="tableName">Name of the table to drop</param>
		/// <param name="users">List with the users in the db</param>
		private void DropTable(string tableName, List<string> users) {
			// Every exception is swallowed, so a table that cannot be dropped is quietly skipped.
			// Cleanup and the log line happen only after the DROP succeeds.
			try {
				MySqlCommand dropCommand = new MySqlCommand(string.Format("DROP TABLE {0}", tableName), Connection as MySqlConnection);
				dropCommand.ExecuteNonQuery();

				//Clean up remain information on other tables
				this.CleanupRelatedTables(tableName, users);

				LogManager.Instance.LogEngine.WriteRawLine(string.Format("Dropped table {0}", tableName));
			} catch (Exception) { }
		}

		/// <summary>
		/// Remove information related to the specified table from other tables in the db
		/// </summary>
		/// <param name="tableName">Name of the table to drop</param>
		/// <param name="users">List with the users in the db</param>
		private void CleanupRelatedTables(string tableName, List<string> users) {
			// Removes the table's rows from datadict and simplygrouppriv, then revokes its grants
			// from each user. MySQL error 1147 (no such grant) ends the method quietly, so revokes
			// for the remaining users are not run. Any other MySQL error closes the log indent and
			// is rethrown.
			try {
				//Remove reference on DATADICT
				MySqlCommand cleanDataDictCommand = new MySqlCommand("DELETE FROM datadict WHERE tablename = @tableName", Connection as MySqlConnection);
				cleanDataDictCommand.Parameters.AddWithValue("@tableName", tableName);
				cleanDataDictCommand.ExecuteNonQuery();

				//Remove reference on simplygrouppriv
				MySqlCommand cleanGroupPrivCommand = new MySqlCommand("DELETE FROM simplygrouppriv WHERE OBJECTNAME = @tableName", Connection as MySqlConnection);
				cleanGroupPrivCommand.Parameters.AddWithValue("@tableName", tableName);
				cleanGroupPrivCommand.ExecuteNonQuery();

				//Remove grants for the current users
				foreach (string user in users) {
					// User names are escaped before being quoted; the table name is inserted as
					// given.
					MySqlCommand cleanUserGrants = new MySqlCommand(string.Format("REVOKE ALL ON simply.{0} FROM '{1}'", tableName, MySqlHelper.EscapeString(user)), Connection as MySqlConnection);
					cleanUserGrants.ExecuteNonQuery();
				}
			} catch (MySqlException ex) {
				if (ex.Number != 1147) {
					LogManager.Instance.LogEngine.Unindent();
					LogManager.Instance.LogEngine.WriteRawLine("End: Attempting repair...");
					throw ex;
				}
			}
		}
		#endregion

		#endregion
	}
}
