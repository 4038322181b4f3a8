/*
 * Applies a SimplySchemaComparer's table, column and unique-key differences to the destination
 * database through the DbEngine passed to the constructor. FixSchema opens a connection and works
 * in two phases. First, table creation and modification plus column additions run inside one
 * transaction. Then, after the commit, column modifications and unique-key changes run table by
 * table. Tables listed in TablesToModify are skipped in both per-table loops because
 * FixSchemaTables has already passed them to ModifyTable. In FixSchema each call is guarded by the
 * success flag, so once one step fails the later steps are not attempted.
 */
using System;
using System.Collections.Generic;
using System.Data;

namespace Simply.Conversion.Verification
{
    class SimplySchemaFixer : SimplySchemaXmlFixer
    {
        public SimplySchemaFixer(DbEngine dbEngine) : base(dbEngine)
        {
        }

        /// <summary>
        /// Only an initialized comparer is fixed and the outcome is stored in HasFixedProblems; an
        /// uninitialized comparer gets back whatever HasFixedProblems already held.
        /// </summary>
        public override bool FixDifferences(SimplySchemaXmlComparer comparer)
        {
            if (comparer.IsInitialized)
            {
                comparer.HasFixedProblems = FixSchema(comparer as SimplySchemaComparer);
            }

            return comparer.HasFixedProblems;
        }

        /// <summary>
        /// Returns true only when every attempted step reported success. Any exception is logged,
        /// the transaction is discarded and false is returned.
        /// </summary>
        bool FixSchema(SimplySchemaComparer comparer)
        {
            bool succeed = true;
            // One progress unit covers the table pass, plus one per table difference in each of
            // the two per-table loops; for example, 3 differences give 1 + 2*3 = 7 units.
            VerificationEngine.Instance.Progress.AddProgress(comparer.CheckerName,
                1 + 2 * comparer.TableDifferences.Count,
                false);
            try
            {
                // The connection is opened and the transaction begun before any change, so table
                // work and column additions can be discarded together if a step fails.
                DbEngine.OpenConnection();
                DbEngine.BeginTransaction();

                // Fix Table Level first.
                if (succeed)
                {
                    // Tables are handled before columns, so tables that were missing exist before
                    // any column-level change is made to them.
                    succeed &= FixSchemaTables(comparer);
                }
                VerificationEngine.Instance.Progress.UpdateProgress(1);

                // Fix columns to make sure most of the problems are fixed
                // before we fix the unique constraints.
                foreach (SimplySchemaComparer.TableDifference difference in comparer.TableDifferences.Values)
                {
                    VerificationEngine.Instance.Progress.UpdateProgress(1);

                    // Skip if the table has been re-created
                    if (!comparer.TablesToModify.Contains(difference.TableName))
                    {
                        if (succeed)
                        {
                            // In this first pass only removeColumns and addColumns are set, so
                            // only missing columns are added; removal is a no-op in
                            // FixSchemaColumns.
                            succeed &= FixSchemaColumns(comparer, difference, true, true, false);
                        }
                    }
                }

                // Delete/Add unique keys
                if (succeed)
                {
                    // The commit happens only when the table pass and every column addition
                    // succeeded. The modification and constraint work below runs after this
                    // commit.
                    DbEngine.CommitTransaction();

                    foreach (SimplySchemaComparer.TableDifference difference in comparer.TableDifferences.Values)
                    {
                        VerificationEngine.Instance.Progress.UpdateProgress(1);

                        // Skip if the table has been re-created.
                        if (!comparer.TablesToModify.Contains(difference.TableName))
                        {
                            if (succeed)
                            {
                                // These flags select only column modification. It runs before
                                // FixSchemaConstraints for the same table.
                                succeed &= FixSchemaColumns(comparer, difference, false, false, true);
                            }
                            if (succeed)
                            {
                                succeed &= FixSchemaConstraints(comparer, difference);
                            }
                        }
                    }
                }
                else
                {
                    // A failure in the first phase rolls back every table and column addition made
                    // since BeginTransaction.
                    DbEngine.DiscardTransaction();
                }

            }
            catch (Exception e)
            {
                LogManager.Instance.LogEngine.WriteException(e); 
                DbEngine.DiscardTransaction();

                return false;
            }
            finally
            {
                // This runs on success, on failure and on the early return from the catch, so the
                // connection and the progress entry are always released.
                DbEngine.CloseConnection();
                VerificationEngine.Instance.Progress.RemoveProgress();
            }

            return succeed;
        }

        /// <summary>
        /// Creates each table in TablesToAdd from its source definition. Passes each table in
        /// TablesToModify to ModifyTable with any recorded column renames. TablesToRemove is
        /// iterated but nothing is done with it. The results are combined with &amp;=, so every
        /// table is attempted even after one fails.
        /// </summary>
        bool FixSchemaTables(SimplySchemaComparer comparer)
        {
            bool succeed = true;

            foreach(string tableName in comparer.TablesToRemove)
            {
                // I think we should not delete the unnecessary tables.
                // something like Table_(Not_Used_1) doesn't harm the program.
                // Besides we love all data!
            }
            foreach (string tableName in comparer.TablesToAdd)
            {
                LogManager.Instance.LogEngine.WriteTableOperation(LogEngine.LogDbDataOperation.Add, tableName);
                succeed &= DbEngine.CreateTable(comparer.SrcSchema.Tables[tableName]);
            }

            // we should not let any data get lost during export & import.
            foreach (string tableName in comparer.TablesToModify)
            {
                LogManager.Instance.LogEngine.WriteTableOperation(LogEngine.LogDbDataOperation.Modify, tableName);
                // we can rename columns, no data lost.
                Dictionary<string, string> renameColumns = null;
                // renameColumns stays null when the comparer recorded no column-level difference
                // for this table.
                if (comparer.TableDifferences.ContainsKey(tableName))
                {
                    renameColumns = comparer.TableDifferences[tableName].ColumnsToRename;

                    // if there're redundant columns in client's schema,
                    // we don't want to re-create table in order to eliminate the extra columns.
                    // Becuase this would cause client loses his data.
                    // Let's just leave it there, no one will find them because
                    // they are probably all capslocked.
                    if (comparer.TableDifferences[tableName].ColumnsToRemove.Count > 0)
                    {
                        // we're not removing any columns in this step, no operation is really done.
                        LogManager.Instance.LogEngine.WriteRawLine("Extra columns not removed.");
                    }
                }
                // The destination definition goes first and the source definition second; both
                // come from the comparer's schemas.
                succeed &= DbEngine.ModifyTable(comparer.DestSchema.Tables[tableName], comparer.SrcSchema.Tables[tableName], renameColumns);
            }

            return succeed;
        }

        /// <summary>
        /// Each flag enables one of the three column lists, and column definitions are read from
        /// the source schema. Removal never issues a command, even when its flag is set.
        /// </summary>
        bool FixSchemaColumns(SimplySchemaComparer comparer,
            SimplySchemaComparer.TableDifference difference, 
            bool removeColumns, bool addColumns, bool modifyColumns)
        {
            DataTable dataTable = comparer.SrcSchema.Tables[difference.TableName];
            
            bool succeed = true;

            foreach (string columnName in difference.ColumnsToRemove)
            {
                if (removeColumns)
                {
                    // Not necessary to remove any columns.
                    continue;
                }
            }

            foreach (string columnName in difference.ColumnsToAdd)
            {
                if (addColumns)
                {
                    DataColumn column = dataTable.Columns[columnName];
                    int n = dataTable.Columns.IndexOf(column);
                    // The name of the column just before the added one in the source table, or an
                    // empty string when it is first; for example, adding the column at index 3
                    // passes the name of the column at index 2.
                    string previousColumn = (n > 0) ? dataTable.Columns[n - 1].ColumnName : "";
                    
                    LogManager.Instance.LogEngine.WriteColumnOperation(LogEngine.LogDbDataOperation.Add, difference.TableName, columnName);
                    succeed &= DbEngine.AddColumn(difference.TableName, column, previousColumn);
               }
            }
            foreach (string columnName in difference.ColumnsToModify)
            {
                if (modifyColumns)
                {
                    LogManager.Instance.LogEngine.WriteColumnOperation(LogEngine.LogDbDataOperation.Modify, difference.TableName, columnName);
                    // The column definition comes from the source schema, so the destination
                    // column takes the source's shape.
                    succeed &= DbEngine.ModifyColumn(difference.TableName, dataTable.Columns[columnName]);
                }
            }

            return succeed;
        }

        /// <summary>
        /// Deletes every row of the constraint's table in which any constraint column is null,
        /// built as ISNULL tests joined by OR. A constraint with no columns issues no command.
        /// </summary>
        void DeleteNullUniqueContraintRecord(UniqueConstraint constraints)
        {
            SqlBuilder sql = DbEngine.GetSqlBuilder();

            if (constraints.Columns.Length > 0)
            {
                string sqlString = "";
                sqlString = sql.BuildDeleteSqlString(constraints.Table.TableName);

                SqlClauseBuilder sqlClause = sql.CreateSqlClauseBuilder();
                sqlClause.BuildSqlClauseString(SqlFunctionType.ISNULL, constraints.Columns, SqlOperatorType.OR);
                // The command executed is the string InsertWhereClause returns for this clause.
                sqlString = sql.InsertWhereClause(sqlClause);

                DbEngine.ExecuteCommand(sqlString);
            }
        }

        /// <summary>
        /// Drops keys by name first, then adds and modifies keys using source-schema definitions.
        /// Constraints that are not UniqueConstraint are skipped.
        /// </summary>
        bool FixSchemaConstraints(SimplySchemaComparer comparer,
            SimplySchemaComparer.TableDifference difference)
        {
            DataTable dataTable = comparer.SrcSchema.Tables[difference.TableName];
            bool succeed = true;

            foreach (string constraintName in difference.KeysToRemove)
            {
                LogManager.Instance.LogEngine.WriteConstraintOperation(LogEngine.LogDbDataOperation.Delete, difference.TableName, constraintName);
                // Removal uses only the name, with no lookup in the source schema.
                succeed &= DbEngine.DropUniqueConstraint(difference.TableName, constraintName);
            }

            foreach (string constraintName in difference.KeysToAdd)
            {
                Constraint con = dataTable.Constraints[constraintName];

                if (con is UniqueConstraint)
                {
                    // Rows with a null in any key column are deleted before the constraint is
                    // applied.
                    DeleteNullUniqueContraintRecord((UniqueConstraint)con);
                    LogManager.Instance.LogEngine.WriteConstraintOperation(LogEngine.LogDbDataOperation.Add, difference.TableName, constraintName);
                    succeed &= DbEngine.AddUniqueConstraint(difference.TableName, (UniqueConstraint)con);
                }
            }

            foreach (string constraintName in difference.KeysToModify)
            {
                Constraint con = dataTable.Constraints[constraintName];

                if (con is UniqueConstraint)
                {
                    // Null-key rows are purged before a modified unique key is applied too.
                    DeleteNullUniqueContraintRecord((UniqueConstraint)con);
                    LogManager.Instance.LogEngine.WriteConstraintOperation(LogEngine.LogDbDataOperation.Modify, difference.TableName, constraintName);
                    succeed &= DbEngine.ModifyUniqueConstraint(difference.TableName, (UniqueConstraint)con);
                }
            }

            return succeed;
        }
    }
}
