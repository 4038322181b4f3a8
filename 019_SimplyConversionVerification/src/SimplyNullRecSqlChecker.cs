using System;
using System.Data.Common;

namespace Simply.Conversion.Verification
{
	/// <summary>
	/// Checks the tables for Null records
	/// </summary>
	internal class SimplyNullRecSqlChecker: SimplyCustomSqlChecker
	{
        #region Constructors

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="dbEngine">Database engine used to run checker operations.</param>
        /// <param name="dbVersion">Version information for database.</param>
        public SimplyNullRecSqlChecker(DbEngine dbEngine, SimplyVersionInfo dbVersion)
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
            get { return "Null Record Checker"; }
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
            return DbEngineDifferences.CreateDifferences(dbEngine).CanVerifyNullRecords;
        }

        /// <summary>
        /// Checks for null record in the database tables
        /// </summary>
        public override void CheckRecords()
        {
            CheckForNullRecords("tITRec", new string[] { "lID", "dtJournal", "lVenCusId" });
            CheckForNullRecords("tITLU", new string[] { "lITRecId" });
        }
        #endregion

        #region Helpers

        /// <summary>
        /// Checks for null records in the given table
        /// </summary>
        /// <param name="tableName">The table to be checked for null records</param>
        /// <param name="fields">The list of field to check for null records</param>
        /// <returns>True if null records are found and false otherwise</returns>
        private bool CheckForNullRecords(string tableName, string[] fields)
        {
            string sqlString = "";

            object[] parms = new object[fields.Length];
            for (int i=0; i < fields.Length; i++)
            {
                parms[i] = new SqlColumnNameDataType(fields[i]);
            }
            SqlClauseBuilder clauseBuilder = DbEngine.GetSqlBuilder().CreateSqlClauseBuilder();
            clauseBuilder.BuildSqlClauseString(SqlFunctionType.ISNULL, parms, SqlOperatorType.OR);

            SimplySqlInvalidRecord currentInvalidRecord = CheckFromWhereClause(tableName, clauseBuilder);
            if (currentInvalidRecord != null)
            {
                currentInvalidRecord.Operation = SimplyInvalidRecord.SimplyRecordOperation.Remove;
                currentInvalidRecord.Description = "Null records in " + tableName;
                InvalidRecordList.Add(currentInvalidRecord);
                LogManager.Instance.LogEngine.WriteRecordStatus(LogEngine.LogDbDataStatus.Failure, "Null Records", sqlString);
                return true;
            }
            return false;
        }
        #endregion
    }
}
