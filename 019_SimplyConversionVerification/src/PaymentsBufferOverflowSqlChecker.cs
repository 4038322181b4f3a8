/*
 * Flags tITRec rows whose sRef is longer than 15 characters and whose nJournal is 12, on databases
 * with major version 15001, and queues an update that cuts sRef to its first 15 characters.
 * CheckRecords builds the select and its where clause with one SqlBuilder and runs it through
 * CheckForRecordsFromQuery. It then reuses the same clause for the update, so the update touches
 * exactly the rows that were found. LogRecordsFromQuery writes each matched row to the internal
 * log.
 */
using System;
using System.Data;
using LorriTo.Globals;

namespace Simply.Conversion.Verification
{
    class PaymentsBufferOverflowSqlChecker : SimplyCustomSqlChecker
    {
		 public PaymentsBufferOverflowSqlChecker(DbEngine dbEngine, SimplyVersionInfo dbVersion)
			: base(dbEngine, dbVersion) {	}

        public override string CheckerName
        {
            get { return "Payments Buffer Overflow Record Checker";	}
        }

        public override bool IsValidForEngine(DbEngine dbEngine)
		{
            // The engine argument is not consulted; only the version read from the database
            // decides.
            return (base.DBVersion.MajorVersion == 15001);
		}

        public override void CheckRecords()
        {
            const string checkerTableName = "tITRec";

            string query = "";
            SqlBuilder sqlBuilder = base.DbEngine.GetSqlBuilder();
            // The selected column order (lId, sRef, sSource3) is what LogRecordsFromQuery reads by
            // index.
            query = sqlBuilder.BuildSelectSqlString(checkerTableName, "lId", "sRef", "sSource3");

            // create the where clause
            SqlClauseBuilder sqlClauseBuilder = sqlBuilder.CreateSqlClauseBuilder();
            SqlClauseBuilder sqlReferenceNoClauseBuilder = sqlBuilder.CreateSqlClauseBuilder();
            sqlReferenceNoClauseBuilder.BuildSqlClauseString(SqlFunctionType.LENGTH, new SqlColumnNameDataType("sRef"), SqlOperatorType.GREATER, SqlFunctionType.NONE, 15);
            SqlClauseBuilder sqlTransTypeClauseBuilder = sqlBuilder.CreateSqlClauseBuilder();
            sqlTransTypeClauseBuilder.BuildSqlClauseString(SqlFunctionType.NONE, new SqlColumnNameDataType("nJournal"), SqlOperatorType.EQUAL, SqlFunctionType.NONE, 12);
            // Joins the two conditions as LENGTH(sRef) > 15 AND nJournal = 12.
            sqlClauseBuilder.BuildSqlClauseString(sqlReferenceNoClauseBuilder, SqlOperatorType.AND, sqlTransTypeClauseBuilder);

            // add the where clause to the query
            query = sqlBuilder.InsertWhereClause(sqlClauseBuilder);

            // check for these records
            if (CheckForRecordsFromQuery(checkerTableName, query))
            {
                SimplySqlInvalidRecord invalidSqlPayment = new SimplySqlInvalidRecord(checkerTableName, SimplyInvalidRecord.SimplyRecordOperation.Update);
                invalidSqlPayment.Description = "Payment buffer overflow records in tITRec";

                // InsertWhereClause is given only the clause, and its result replaces query, so it
                // extends the statement this builder last built. The update must therefore be
                // built first, so that the next call yields the update carrying the same filter.
                query = sqlBuilder.BuildUpdateSqlString(checkerTableName, "sRef", "LEFT(sRef,15)");
                query = sqlBuilder.InsertWhereClause(sqlClauseBuilder);
                invalidSqlPayment.SqlStatements.Add(query);

                InvalidRecordList.Add(invalidSqlPayment);
            }
        }

        protected override void LogRecordsFromQuery(DataTable dataTable)
        {
            LogManager.Instance.LogEngine.LogInternalMsg("Payment buffer overflow records in tITRec: (lId, Check #, sRef, new sRef)");

            // store the record in the log and record lists
            LogManager.Instance.LogEngine.Indent();
            string errMsg;
            foreach (DataRow row in dataTable.Rows)
            {
                // Fields are written as lId, sSource3, sRef, then the first 15 characters of sRef,
                // in the order of the header. A 20-character sRef is shown whole and then cut to
                // 15.
                errMsg = string.Format("{0}, {1}, \"{2}\", \"{3}\"", row[0].ToString(), row[2].ToString(), row[1].ToString(), row[1].ToString().Substring(0,15) );

                // put this in the internal log
                LogManager.Instance.LogEngine.LogInternalMsg(errMsg);
            }
            LogManager.Instance.LogEngine.Unindent();
        }
    }
}
