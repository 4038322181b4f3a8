/*
 * Supports checkers that find invalid records with a WHERE-clause query and repair each one by
 * running stored SQL statements. A subclass calls CheckFromWhereClause, which runs a select with
 * the clause and, when rows come back, returns a record holding a matching DELETE; the record is
 * returned, not added to InvalidRecordList. RecordsToFixList and HasRecordsToFix expose that list.
 * CreateRecordsFixer returns a nested fixer that opens one connection, logs each record and
 * executes its statements in list order.
 */
using System;
using System.Collections.Generic;

namespace Simply.Conversion.Verification
{
    internal abstract class SimplyCustomSqlChecker : SimplyRecordsChecker
    {
        protected class SimplySqlInvalidRecord : SimplyInvalidRecord
        {
            // We're using a list of strings, because sometimes a fix to one
            // record requires two or more sql statements to make it valid.
            private List<string> m_sqlStatements;
            public SimplySqlInvalidRecord(string tableName)
                : base(tableName)
            {
                m_sqlStatements = new List<string>(1);
            }

            public SimplySqlInvalidRecord(string tableName, SimplyRecordOperation operation)
                : base(tableName, operation)
            {
                m_sqlStatements = new List<string>(1);
            }

            public List<string> SqlStatements
            {
                get { return m_sqlStatements; }
            }
        }

        private List<SimplySqlInvalidRecord> m_invalidRecordList;
        public SimplyCustomSqlChecker(DbEngine dbEngine, SimplyVersionInfo dbVersion)
            : base(dbEngine, dbVersion)
        {
            m_invalidRecordList = new List<SimplySqlInvalidRecord>();
        }

        public override List<SimplyInvalidRecord> RecordsToFixList
        {
            get
            {
                List<SimplyInvalidRecord> list = new List<SimplyInvalidRecord>();
                // Copies into a new list of the base type, since a List<SimplySqlInvalidRecord>
                // cannot be returned as a List<SimplyInvalidRecord>; adding to or removing from
                // the returned list does not change InvalidRecordList.
                foreach (SimplySqlInvalidRecord record in this.InvalidRecordList)
                {
                    list.Add((SimplyInvalidRecord)record);
                }
                return list;
            }
        }

        public override bool HasRecordsToFix
        {
            get { return InvalidRecordList.Count > 0; }
        }


        protected List<SimplySqlInvalidRecord> InvalidRecordList
        {
            get { return m_invalidRecordList; }
        }


        public override SimplyRecordsFixer CreateRecordsFixer()
        {
            return new SimplyCustomSqlFixer(DbEngine);
        }

        protected SimplySqlInvalidRecord CheckFromWhereClause(string tableName, SqlClauseBuilder clauseBuilder)
        {
            string sqlStatement = "";
            SqlBuilder builder = DbEngine.GetSqlBuilder();

            sqlStatement = builder.BuildSelectAllSqlString(tableName);
            // The query checked below is the value InsertWhereClause returns, not the bare select
            // string from the line above.
            sqlStatement = builder.InsertWhereClause(clauseBuilder);
            // Found rows mean the clause matches invalid data, so the same clause is put into a
            // DELETE; the fix removes whatever matches the clause when it runs.
            if (this.CheckForRecordsFromQuery(tableName, sqlStatement))
            {
                SimplySqlInvalidRecord invalidRecord = new SimplySqlInvalidRecord(tableName);

                sqlStatement = builder.BuildDeleteSqlString(tableName);
                sqlStatement = builder.InsertWhereClause(clauseBuilder);
                invalidRecord.SqlStatements.Add(sqlStatement);
                return invalidRecord;
            }
            // Null means no matching rows or a failed load, so callers must test for null before
            // adding the result to InvalidRecordList.
            return null;
        }

        private class SimplyCustomSqlFixer : SimplyRecordsFixer
        {
            public SimplyCustomSqlFixer(DbEngine dbEngine)
                : base(dbEngine)
            {
            }

            public override bool FixInvalidRecords(SimplyRecordsChecker checker)
            {
                // The result is stored on the checker as HasFixedProblems as well as returned; a
                // checker of another type becomes null, which throws inside the try below and
                // yields false.
                checker.HasFixedProblems = FixSqlInvalidRecords(checker as SimplyCustomSqlChecker);
                return checker.HasFixedProblems;
            }

            private bool FixSqlInvalidRecords(SimplyCustomSqlChecker checker)
            {
                bool success = true;
                try
                {
                    List<SimplySqlInvalidRecord> list = checker.InvalidRecordList;

                    // The connection is opened inside the try, so the finally closes it even when
                    // a statement throws.
                    DbEngine.OpenConnection();
                    foreach (SimplySqlInvalidRecord record in list)
                    {
                        // Records are logged as a Delete by default; only an Update operation is
                        // logged as Modify.
                        LogEngine.LogDbDataOperation operation = LogEngine.LogDbDataOperation.Delete;
                        if (record.Operation == SimplyInvalidRecord.SimplyRecordOperation.Update)
                            operation = LogEngine.LogDbDataOperation.Modify;
                        LogManager.Instance.LogEngine.WriteRecordOperation(operation, record.TableName, record.Description);

                        foreach (string sqlStatement in record.SqlStatements)
                        {
                            // &= keeps running the remaining statements after one returns false;
                            // success ends false if any statement failed.
                            success &= DbEngine.ExecuteCommand(sqlStatement);
                        }
                    }
                }
                catch (Exception ex)
                {
                    LogManager.Instance.LogEngine.WriteException(ex);
                    // An exception stops the remaining records and reports failure; statements
                    // already executed are not undone here.
                    return false;
                }
                finally
                {
                    DbEngine.CloseConnection();
                }

                return success;
            }
        }
    }
}
