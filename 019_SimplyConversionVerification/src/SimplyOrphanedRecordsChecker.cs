/*
 * Finds child rows whose chain of parent rows is broken, following the relations that
 * SimplyRelation adds to the loaded schema, and deletes them on request. CheckRecords builds the
 * schema DataSet. CheckForOrphanedRecords turns each relation into a left-join query that climbs
 * from the child table to its topmost ancestor. CheckRecordsFromSqlStatement keeps each matching
 * DataRow in m_orphanedRecordList. SimplyOrphanedRecordsFixer later groups those rows by DataTable
 * and sends the deletes table by table, so CheckRecords must run on the same checker before its
 * fixer is used.
 */
using System;

using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using LorriTo.Globals;

namespace Simply.Conversion.Verification
{
    internal class SimplyOrphanedRecordsChecker : SimplyRecordsChecker
    {
        /// <summary>
        /// Filled only by CheckRecordsFromSqlStatement; each entry keeps the live DataRow that the
        /// fixer later deletes.
        /// </summary>
        List<SimplyDataRowInvalidRecord> m_orphanedRecordList;

        public SimplyOrphanedRecordsChecker(DbEngine dbEngine, SimplyVersionInfo dbVersion)
            : base(dbEngine, dbVersion)
        {
            m_orphanedRecordList = new List<SimplyDataRowInvalidRecord>();
        }

        #region Properties

        #region Override Methods
        public override string CheckerName
        {
            get { return SimplyConstants.ReplaceSimplyTags(Verification.Resources.Strings.VERIFICATION_RECORDS_ORPHANED); }
        }

        public override List<SimplyInvalidRecord> RecordsToFixList
        {
            get
            {
                // A fresh list is built on each read, so callers that add to it leave the
                // checker's own list unchanged.
                List<SimplyInvalidRecord> recordList = new List<SimplyInvalidRecord>();
                foreach (SimplyDataRowInvalidRecord record in OrphanedRecordList)
                {
                    recordList.Add(record);
                }
                return recordList;
            }
        }

        public override bool HasRecordsToFix
        {
            get { return (m_orphanedRecordList.Count > 0); }
        }
        #endregion

        #region Class-Only Methods

        protected List<SimplyDataRowInvalidRecord> OrphanedRecordList
        {
            get { return m_orphanedRecordList; }
        }
        #endregion

        #endregion


        public override bool IsValidForEngine(DbEngine dbEngine)
        {
            return DbEngineDifferences.CreateDifferences(dbEngine).CanVerifyOrphanedRecords;
        }

        public override void CheckRecords()
        {
            SimplySchemaXml schemaXml = new SimplySchemaXml();
            schemaXml.LoadSchemaXml(base.DbEngine);
            // Relationships must be added before the check, because CheckForOrphanedRecords walks
            // only dataSet.Relations. CreateSimplyRelation picks the US or Canadian set from the
            // schema's version data.
            schemaXml.ModifySchemaForRelationships(SimplyRelation.CreateSimplyRelation(schemaXml));

            CheckForOrphanedRecords(schemaXml.Schema);
        }

        public override SimplyRecordsFixer CreateRecordsFixer()
        {
            return new SimplyOrphanedRecordsFixer(base.DbEngine);
        }


        #region Private methods
        private void CheckForOrphanedRecords(DataSet dataSet)
        {
            // One progress step per relation, including the ones the test below skips, so the
            // total matches the updates.
            VerificationEngine.Instance.Progress.AddProgress(this.CheckerName, dataSet.Relations.Count, false);

            foreach (DataRelation relation in dataSet.Relations)
            {
                VerificationEngine.Instance.Progress.UpdateProgress(1);
                // Self-relations and relations without key columns get no query.
                if ((relation.ParentTable != relation.ChildTable) && (relation.ParentColumns.Length > 0))
                {
                    Stack<DataRelation> relationStack = new Stack<DataRelation>();
                    string subqueryString = "";
                    DataRelation lastRelation = relation;
						  relationStack.Push(lastRelation);

						  SqlBuilder sqlBuilder = base.DbEngine.GetSqlBuilder();

						  sqlBuilder.BeginBuildJoinSubQueriesSqlString(relation.ChildTable.TableName);
						  // Walks upward from the relation's child. Each step left-joins the
						  // current child to its parent, then moves to the first relation whose
						  // child is that parent. For tITLULi this joins tITLULi to tITLU, then
						  // tITLU to tITRec, and stops because no relation has tITRec as child. A
						  // relation already on the stack ends the walk, so a cycle of relations
						  // cannot loop forever.
						  while (lastRelation != null)
						  {
							  sqlBuilder.InsertJoinSqlString(lastRelation.ChildTable.TableName, lastRelation.ParentTable.TableName, SqlBuilder.JoinTypes.JoinType_Left, lastRelation.ChildColumns, lastRelation.ParentColumns);
							  lastRelation = GetParentRelation(dataSet, lastRelation);
							  if (lastRelation != null)
							  {
								  if (relationStack.Contains(lastRelation) == true)
								  {
									  lastRelation = null;
								  }
								  else
								  {
									  relationStack.Push(lastRelation);
								  }
							  }
						  }
						  subqueryString = sqlBuilder.EndBuildJoinSubQueriesSqlString();

						  string sqlQuery = "";

						  sqlQuery = sqlBuilder.BuildSelectSqlString(subqueryString, relation.ChildTable.PrimaryKey);

						  // add the where clause to the query
						  SqlClauseBuilder sqlClauseBuilder = sqlBuilder.CreateSqlClauseBuilder();
						  // Pop returns the last relation pushed, the topmost one, so the filter
						  // tests the first parent column of the highest ancestor. With left
						  // joins, a missing row at any level leaves that column null. A child
						  // whose parent exists but whose grandparent is missing is therefore
						  // selected too. Only the first column of a composite key is tested.
						  sqlClauseBuilder.BuildSqlClauseString(SqlFunctionType.ISNULL, relationStack.Pop().ParentColumns[0]);
						  sqlQuery = sqlBuilder.InsertWhereClause(sqlClauseBuilder);

						  CheckRecordsFromSqlStatement(relation.ChildTable.TableName, sqlQuery);
					 }
            }

            VerificationEngine.Instance.Progress.RemoveProgress();
        }


        /// <summary>
        /// Returns the first relation, in collection order, whose child table is the given
        /// relation's parent table, or null when there is none; when several match, only the first
        /// is followed.
        /// </summary>
        private DataRelation GetParentRelation(DataSet dataSet, DataRelation childRelation)
        {
            foreach (DataRelation relation in dataSet.Relations)
            {
                if (relation.ChildTable == childRelation.ParentTable)
                {
                    return relation;
                }
            }
            return null;
        }

        private void CheckRecordsFromSqlStatement(string tableName, string sqlStatement)
        {
            // Each call loads into its own new DataSet, so every checked relation yields a
            // distinct DataTable, even when two relations share a child table.
            DataSet ds = new DataSet();
            DbTable table = new DbCustomTable(tableName, sqlStatement);
            // A false result skips this relation and records nothing.
            if (table.AddToDataSet(base.DbEngine, ds) == false)
            {
                // no table is to be found here, skip!
                return;
            }

            DataTable dt = ds.Tables[tableName];
            foreach (DataRow row in dt.Rows)
            {
                LogManager.Instance.LogEngine.WriteRecordStatus(LogEngine.LogDbDataStatus.Orphaned, row.Table.TableName, GetRecordRowFields(row));

                // The DataRow itself is stored rather than its key values, because the fixer
                // deletes through that row and its table.
                OrphanedRecordList.Add(new SimplyDataRowInvalidRecord(row, SimplyInvalidRecord.SimplyRecordOperation.Remove));
            }
        }
        #endregion


        #region Inner-Classes

        /// <summary>
        /// Deletes the rows collected by a SimplyOrphanedRecordsChecker, table by table, over one
        /// open connection.
        /// </summary>
        protected class SimplyOrphanedRecordsFixer : SimplyRecordsFixer
        {
            /// <summary>
            /// Creates a new Orphaned Records Fixer
            /// </summary>
            /// <param name="dbEngine"> Must be a valid DbEngine object </param>
            public SimplyOrphanedRecordsFixer(DbEngine dbEngine) : base (dbEngine) { }


            // attempts to reverse the result of the checker via a fixer
            public override bool FixInvalidRecords(SimplyRecordsChecker checker)
            {
                // The as cast gives null for any other checker type, so only a
                // SimplyOrphanedRecordsChecker may be passed; the result is also stored on the
                // checker.
                checker.HasFixedProblems = FixOrphanedRecords(checker as SimplyOrphanedRecordsChecker);
                return checker.HasFixedProblems;
            }


            /// <summary>
            /// Fixes the orphaned records.
            /// </summary>
            /// <param name="checker">The checker.</param>
            /// <returns> true if data is validated, else false </returns>
            private bool FixOrphanedRecords(SimplyOrphanedRecordsChecker checker)
            {
                List<SimplyOrphanedRecordsChecker.SimplyDataRowInvalidRecord> recordList = checker.OrphanedRecordList;
                List<DataTable> tableList = GetTablesFromRecordList(recordList);
                VerificationEngine.Instance.Progress.AddProgress(checker.CheckerName, tableList.Count, false);
                bool success = true;

                try
                {
                    // One connection serves every table; the finally block closes it even when
                    // opening fails or a table fails.
                    DbEngine.OpenConnection();

                    foreach (DataTable table in tableList)
                    {
                        VerificationEngine.Instance.Progress.UpdateProgress(1);

                        List<DataRow> rowList = GetRowsForTableFromRecordList(table, recordList);
                        // Null means the table has no rows, so there is nothing to delete.
                        if (rowList == null)
                            continue;

                        try
                        {
                            string sqlQuery = base.DbEngine.GetSqlBuilder().BuildSelectSqlString(table.TableName, table.PrimaryKey);
                            // Each table gets its own adapter, since each collected table came
                            // from a separate query.
                            DbDataAdapter adapter = base.DbEngine.GetDataAdapterForTable(table.TableName, sqlQuery);

                            foreach (DataRow rowToDelete in rowList)
                            {
                                // Logging comes before Delete because a deleted row's current
                                // values can no longer be read.
                                LogManager.Instance.LogEngine.WriteRecordOperation(LogEngine.LogDbDataOperation.Delete, rowToDelete.Table.TableName, GetRecordRowFields(rowToDelete));

                                rowToDelete.Delete();
                            }

                            // Because each table sits in its own DataSet, GetChanges here holds
                            // only this table's deleted rows.
                            DataSet dataToDelete = table.DataSet.GetChanges();
                            adapter.Update(dataToDelete);

                            // AcceptChanges runs only after Update succeeds, and it drops the
                            // deleted rows from the local table; if Update throws, the rows stay
                            // marked deleted.
                            table.DataSet.AcceptChanges();
                        }
                        catch (Exception exc)
                        {
                            // A failing table is logged and marks the whole run as failed, but the
                            // remaining tables are still tried.
                            LogManager.Instance.LogEngine.WriteException(exc);
                            success = false;
                            continue;
                        }
                    }
                }
                catch (Exception exc)
                {
                    LogManager.Instance.LogEngine.WriteException(exc);
                    success = false;
                }
                finally
                {
                    DbEngine.CloseConnection();
                }

                VerificationEngine.Instance.Progress.RemoveProgress();
                // True only when every table was processed without an exception.
                return success;
            }


            /// <summary>
            /// Gets the tables from record list.
            /// </summary>
            /// <param name="recordList">The record list.</param>
            /// <returns> the tables from the record list </returns>
            private List<DataTable> GetTablesFromRecordList(List<SimplyOrphanedRecordsChecker.SimplyDataRowInvalidRecord> recordList)
            {
                // Lists the distinct tables in first-seen order, compared by object reference
                // rather than by name.
                List<DataTable> tableList = new List<DataTable>();

                foreach (SimplyOrphanedRecordsChecker.SimplyDataRowInvalidRecord record in recordList)
                {
                    if (tableList.Contains(record.DataRow.Table) == false)
                    {
                        tableList.Add(record.DataRow.Table);
                    }
                }
                return tableList;
            }


            /// <summary>
            /// Gets the rows for table from record list.
            /// </summary>
            /// <param name="table">The table.</param>
            /// <param name="recordList">The record list.</param>
            /// <returns> the rows for the table from the record list </returns>
            private List<DataRow> GetRowsForTableFromRecordList(DataTable table, List<SimplyOrphanedRecordsChecker.SimplyDataRowInvalidRecord> recordList)
            {
                // A table without rows returns null, not an empty list, so callers must test for
                // null.
                List<DataRow> rowList = null;

                if (table.Rows.Count > 0)
                {
                    rowList = new List<DataRow>(table.Rows.Count);

                    foreach (SimplyOrphanedRecordsChecker.SimplyDataRowInvalidRecord record in recordList)
                    {
                        if (record.DataRow.Table == table)
                        {
                            rowList.Add(record.DataRow);
                        }
                    }
                }
                return rowList;
            }
        }


        /// <summary>
        /// An invalid record that carries the DataRow it was found in; the base receives that row's
        /// table name and the operation.
        /// </summary>
        protected class SimplyDataRowInvalidRecord : SimplyInvalidRecord
        {
            private DataRow m_dataRow;


            public SimplyDataRowInvalidRecord(DataRow row, SimplyInvalidRecord.SimplyRecordOperation operation)
                : base(row.Table.TableName, operation)
            {
                m_dataRow = row;
            }

            
            public DataRow DataRow
            {
                get { return m_dataRow; }
                set { m_dataRow = value; }
            }
        }

        #endregion
    }
}
