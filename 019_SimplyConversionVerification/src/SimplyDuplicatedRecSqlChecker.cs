using System;
using System.Data.Common;

namespace Simply.Conversion.Verification
{
	/// <summary>
	/// Checks the tables for duplicated records
	/// </summary>
	internal class SimplyDuplicatedRecSqlChecker : SimplyCustomSqlChecker
	{
        #region Constructors

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="dbEngine">Database engine used to run checker operations.</param>
        /// <param name="dbVersion">Version information for database.</param>
        public SimplyDuplicatedRecSqlChecker(DbEngine dbEngine, SimplyVersionInfo dbVersion)
            : base(dbEngine, dbVersion) 
        {
        }
        #endregion

        #region Properties

        /// <summary>
        /// Gets the type name of the records checker
        /// </summary>
        public override string CheckerName
        {
            get { return "Duplicated Record Checker"; }
        }

        #endregion
        #region Public methods

        /// <summary>
        /// Gets whether the checker is valid for the database engine
        /// </summary>
        /// <param name="dbEngine">Database engine type</param>
        /// <returns>True if checker is valid for the database engine and false otherwise</returns>
        public override bool IsValidForEngine(DbEngine dbEngine)
        {
            return DbEngineDifferences.CreateDifferences(dbEngine).CanVerifyDuplicatedRecords;
        }

        /// <summary>
        /// Checks for duplicated record in the database tables
        /// </summary>
        public override void CheckRecords()
        {
            CheckForDuplicatedRecords("tRptOpDt", new string[] { "lRptOptId", "nType", "lId" });
            CheckForDuplicatedRecords("tRptOpts", new string[] { "lId" });

            // This table is duplicated in the US but needed for other countries
            if (DBVersion.Country != SimplyVersionInfo.Countries.Country_US)
            {
                CheckForDuplicatedRecords("tTempEmp", new string[] { "lEmpId" });
            }
        }
        #endregion

        #region Helpers
        /// <summary>
        /// Checks for duplicated records in the specified table with the given fields.
        /// </summary>
        /// <param name="tableName">Table name to search for duplicated records</param>
        /// <param name="fields">List of fields to be compared</param>
        /// <returns>True if invalid records are found and false otherwise</returns>
        private bool CheckForDuplicatedRecords(string tableName, string[] fields)
        {
            string sqlString = "";
            SqlBuilder sqlBuilder = DbEngine.GetSqlBuilder();

            // build a grouped select query
            sqlString = sqlBuilder.BuildSelectSqlString(tableName, fields);

            sqlString = sqlBuilder.InsertGroupBySqlString(fields);
            SqlClauseBuilder clauseBuilder = sqlBuilder.CreateSqlClauseBuilder();
            clauseBuilder.BuildSqlClauseString(SqlFunctionType.COUNT, new SqlColumnNameDataType(null), SqlOperatorType.GREATER, SqlFunctionType.NONE, 1);
            sqlString = sqlBuilder.InsertHavingSqlString(clauseBuilder);

            // finally check if there are duplicated records
            if (CheckForRecordsFromQuery(tableName, sqlString))
            {
                SimplySqlInvalidRecord currentInvalidRecord = new SimplySqlInvalidRecord(tableName, SimplyInvalidRecord.SimplyRecordOperation.Remove);
                currentInvalidRecord.Description = "Duplicated records in " + tableName;

                // save the original table data
                sqlString = sqlBuilder.BuildCopyTableSqlString(tableName, "dbver_" + tableName);
                currentInvalidRecord.SqlStatements.Add(sqlString);

                // delete the records of the original table
                sqlString = sqlBuilder.BuildDeleteSqlString(tableName);
                currentInvalidRecord.SqlStatements.Add(sqlString);

                // insert only distinct records into original table
                sqlBuilder.SqlBuilderUtility.Reset();
                sqlBuilder.SqlBuilderUtility.AppendString("INSERT INTO");
                sqlBuilder.SqlBuilderUtility.AppendString(tableName);
                sqlBuilder.SqlBuilderUtility.AppendString("SELECT DISTINCT");
                sqlBuilder.SqlBuilderUtility.BeginList("", "", ",");
                sqlBuilder.SqlBuilderUtility.AddStringsToList(new string[] { "*" });
                sqlBuilder.SqlBuilderUtility.AppendString("FROM");
                sqlBuilder.SqlBuilderUtility.AppendString("dbver_" + tableName);

                currentInvalidRecord.SqlStatements.Add(sqlBuilder.SqlBuilderUtility.GetSqlString());

                // drop the copied table
                sqlString = sqlBuilder.BuildDropTableSqlString("dbver_" + tableName);
                currentInvalidRecord.SqlStatements.Add(sqlString);

                // add to invalid record list
                InvalidRecordList.Add(currentInvalidRecord);
                return true;
            }
            return false;
        }
        #endregion
    }
}
