using System;
using System.Collections.Generic;

namespace Simply.Conversion.Verification
{
    /// <summary>
    /// attempts to fix any extra payroll history tables in SIMPLYGROUPPRIV and DATADICT tables
    /// </summary>
    class EmployeeHistoryDataDictFixer
    {

        /// <summary>
        /// instance of db
        /// </summary>
        private DbEngine m_dbEngine;

        private DbEngine DbEngine
        {
            get
            {
                return (m_dbEngine);
            }
        }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="dbEngine"></param>
        public EmployeeHistoryDataDictFixer(DbEngine dbEngine)
        {
            m_dbEngine = dbEngine;
        }

        public bool FixEmployeeDataDict(EmployeeHistoryDataDictChecker checker)
        {
            List<string> sqlStatements = new List<string>();    // used to groups commands for a transaction

            SqlBuilder sqlBuilder;
            SqlClauseBuilder clauseBuilder;

            // -- delete extra tables and their simplygrouppriv entries --
            foreach (string badTable in checker.InvalidEntries)
            {
                // remove the table
                sqlBuilder = DbEngine.GetSqlBuilder();
                sqlStatements.Add(sqlBuilder.BuildDropTableSqlString(badTable));
                LogManager.Instance.LogEngine.WriteTableOperation(LogEngine.LogDbDataOperation.Delete, badTable);

                // remove the simplygrouppriv entries
                sqlBuilder = DbEngine.GetSqlBuilder();
                sqlBuilder.BuildDeleteSqlString("simplygrouppriv");
                clauseBuilder = sqlBuilder.CreateSqlClauseBuilder();
                clauseBuilder.BuildSqlClauseString(
                                                      SqlFunctionType.NONE, badTable,
                                                      SqlOperatorType.EQUAL,
                                                      SqlFunctionType.NONE, new SqlColumnNameDataType("OBJECTNAME"));

                
                sqlStatements.Add(sqlBuilder.InsertWhereClause(clauseBuilder));
            }

            // -- execute statements --
            checker.HasFixedProblems = RunSqlStatements(sqlStatements);

            return (checker.HasFixedProblems);
        }


        /// <summary>
        /// Run an array of SQL statements
        /// </summary>
        /// <param name="sqlStatements">SQL Statements to run in one transaction</param>
        /// <returns>True if all statements run successfully</returns>
        private bool RunSqlStatements(List<string> sqlStatements)
        {
            try
            {
                DbEngine.OpenConnection();
                DbEngine.BeginTransaction();
                foreach (string sql in sqlStatements)
                {
                    if (!DbEngine.ExecuteCommand(sql))
                    {
                        DbEngine.DiscardTransaction();
                        return false;
                    }
                }
                DbEngine.CommitTransaction();
            }
            catch (Exception ex)
            {
                LogManager.Instance.LogEngine.WriteException(ex);
                DbEngine.DiscardTransaction();
                return false;
            }
            finally
            {
                DbEngine.CloseConnection();
            }
            return true;
        }
    }
}
