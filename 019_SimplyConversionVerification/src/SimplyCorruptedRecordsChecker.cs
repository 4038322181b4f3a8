using System.Data;
using LorriTo.Globals;

namespace Simply.Conversion.Verification
{
    /// <summary>
    /// Checks the tables for corrupted records: records whose primary key is null, which the engine
    /// lets through where it does not enforce keys
    /// </summary>
    internal class SimplyCorruptedRecordsChecker : SimplyCustomSqlChecker
    {
        public SimplyCorruptedRecordsChecker(DbEngine dbEngine, SimplyVersionInfo dbVersion)
            : base(dbEngine, dbVersion)
        {
        }

        public override string CheckerName
        {
            get { return SimplyConstants.ReplaceSimplyTags(Resources.Strings.VERIFICATION_RECORDS_CORRUPTED); }
        }

        public override bool IsValidForEngine(DbEngine dbEngine)
        {
            return DbEngineDifferences.CreateDifferences(dbEngine).CanVerifyNullPrimaryKeys;
        }

        public override void CheckRecords()
        {
            SimplySchemaXml schemaXml = new SimplySchemaXml();
            schemaXml.LoadSchemaXml(DbEngine);

            VerificationEngine.Instance.Progress.AddProgress(CheckerName, schemaXml.Schema.Tables.Count, false);
            foreach (DataTable table in schemaXml.Schema.Tables)
            {
                VerificationEngine.Instance.Progress.UpdateProgress(1);
                if (table.PrimaryKey.Length > 0)
                {
                    SqlClauseBuilder clauseBuilder = DbEngine.GetSqlBuilder().CreateSqlClauseBuilder();
                    clauseBuilder.BuildSqlClauseString(SqlFunctionType.ISNULL, DbEngine.GetSqlBuilder().SqlBuilderUtility.ConvertToColumnNameList(table.PrimaryKey, false), SqlOperatorType.OR);

                    SimplySqlInvalidRecord invalidRecord = CheckFromWhereClause(table.TableName, clauseBuilder);
                    if (invalidRecord != null)
                    {
                        invalidRecord.Operation = SimplyInvalidRecord.SimplyRecordOperation.Remove;
                        invalidRecord.Description = "Records with a null primary key in " + table.TableName;
                        InvalidRecordList.Add(invalidRecord);
                        LogManager.Instance.LogEngine.WriteTableStatus(LogEngine.LogDbDataStatus.Corrupted, table.TableName);
                    }
                }
            }
            VerificationEngine.Instance.Progress.RemoveProgress();
        }
    }
}
