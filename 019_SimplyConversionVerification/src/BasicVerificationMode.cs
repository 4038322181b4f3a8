using System;
using System.Linq;
using System.Windows.Forms;
using LorriTo.Globals;
using Simply.Conversion.Verification.Resources;

namespace Simply.Conversion.Verification
{
    /// <summary>
    /// Basic Verification Mode for Simply
    /// </summary>
    internal class BasicVerificationMode : VerificationMode
    {

        // used for schema checks
        private SimplySchemaXml m_srcSchemaXml;
        private SimplyDbChecker m_dbChecker;

        // used to generate schema reports
        private SimplyDbChecker m_dbCheckerForSchema;
        private SimplySchemaComparer m_schemaComparer;

        // used for verify checks
        private SimplySecurityChecker m_securityChecker;
        private SimplyDataDictComparer m_dataDictComparer;
        private SimplyNxtPIdsComparer m_nxtPIdsComparer;
        private SimplyNullRecSqlChecker m_nullRecChecker1;
        private SimplyNullRecSqlChecker m_nullRecChecker2;
        private SimplyDuplicatedRecSqlChecker m_duplicatedChecker;
        private SimplyEmployeeRecordsChecker m_employeeChecker;
        private SimplyHistoryChecker m_historyChecker;
        private EmployeeHistoryDataDictChecker m_employeeDataDictChecker;

        
        /// <summary>
        /// Constructor
        /// </summary>
        public BasicVerificationMode()
            : base()
        {

        }

        /// <summary>
        /// Number of allocated tasks in the status bar
        /// </summary>
        protected override int NumberOfTasks
        {
            get { return 13; }
        }
        
        /// <summary>
        /// Prepare for doing verification tasks
        /// </summary>
        /// <param name="dbPath"></param>
        /// <returns></returns>
        protected override bool Initialize(string dbPath)
        {
            bool result = true;
            result &= base.Initialize(dbPath);

            // re initialize
            if (result)
            {
                // schema reports
                m_srcSchemaXml = null;
                m_dbChecker = null;
                m_dbCheckerForSchema = null;
                m_schemaComparer = null;
                m_securityChecker = null;
                m_dataDictComparer = null;

                // data reports
                m_nxtPIdsComparer = null;
                m_nullRecChecker1 = null;
                m_nullRecChecker2 = null;
                m_duplicatedChecker = null;
                m_employeeChecker = null;
                m_historyChecker = null;
                m_employeeDataDictChecker = null;
            }

            // load source database schema
            if (result)
            {
                m_srcSchemaXml = new SimplySchemaXml();
                result &= SimplySchemaXmlManager.Instance.LoadSchemaXml(DbEngine, m_srcSchemaXml);
                if ((!result) && NonSilentMode)
                {                    
                    MessageBox.Show(Strings.ERROR_NOSCHEMA.ReplaceSimplyTags(), Strings.ERROR_TITLE.ReplaceSimplyTags(), MessageBoxButtons.OK);
                }
            }

            return (result);
        }

        /// <summary>
        /// Perform all verification tasks
        /// </summary>
        /// <param name="prevResult"></param>
        /// <returns></returns>
        protected override bool DoVerificationTasks(bool prevResult)
        {
            bool result = prevResult;

            result = CheckSchema(result);
            result = FixSchema(result);

            result = CheckData(result);
            result = FixData(result);

            return (result);
        }

        /// <summary>
        /// Post verification task
        /// </summary>
        /// <param name="prevResult">prevResult = true: all tasks done successfully; prevResult = false: at least one task failed</param>
        /// <returns>true: success; false: failure</returns>
        protected override bool PostVerificationTasks(bool prevResult)
        {
            // do this when there is nothing wrong with the table
            if (prevResult && CanMarkTableFixed())
            {
                VerificationEngine.Instance.MarkTableFixed(DbEngine);
            }

            return (base.PostVerificationTasks(prevResult));
        }        

        /// <summary>
        /// Checks if a tabel can marked fixed 
        /// </summary>
        /// <returns></returns>
        protected virtual bool CanMarkTableFixed()
        {
            if (m_schemaComparer.HasProblemsToFix && m_schemaComparer.HasFixedProblems)
            {
                return (true);
            }
            if (m_securityChecker.HasProblemsToFix && m_securityChecker.HasFixedProblems)
            {
                return (true);
            }
            if (m_dataDictComparer.HasProblemsToFix && m_dataDictComparer.HasFixedProblems)
            {
                return (true);
            }
            if (m_nxtPIdsComparer.HasProblemsToFix && m_nxtPIdsComparer.HasFixedProblems)
            {
                return (true);
            }
            if (m_nullRecChecker1.HasProblemsToFix && m_nullRecChecker1.HasFixedProblems)
            {
                return (true);
            }
            if (m_nullRecChecker2.HasProblemsToFix && m_nullRecChecker2.HasFixedProblems)
            {
                return (true);
            }
            if (m_duplicatedChecker.HasProblemsToFix && m_duplicatedChecker.HasFixedProblems)
            {
                return (true);
            }
            if (m_employeeDataDictChecker.HasProblemsToFix && m_employeeDataDictChecker.HasFixedProblems)
            {
                return (true);
            }
            if (m_employeeChecker.HasProblemsToFix && m_employeeChecker.HasFixedProblems)
            {
                return (true);
            }
            if (m_historyChecker.HasProblemsToFix)
            {
                //can't fix it right now.
                return false;
            }

            return (false);
        }           

        /// <summary>
        /// Create a basic reporter
        /// </summary>
        /// <returns></returns>
        protected override Reporter CreateReporter()
        {
            return (new BasicReporter());
        }

        /// <summary>
        /// Add all available checkers to the reporter
        /// </summary>
        /// <param name="reporter">The reporter to have checkers added</param>
        protected override void AddCheckersToReport(Reporter reporter)
        {
            reporter.AddCheckerToReport(m_dbCheckerForSchema);
            reporter.AddCheckerToReport(m_schemaComparer);
            reporter.AddCheckerToReport(m_securityChecker);
            reporter.AddCheckerToReport(m_dataDictComparer);
            reporter.AddCheckerToReport(m_nxtPIdsComparer);
            reporter.AddCheckerToReport(m_nullRecChecker1);
            reporter.AddCheckerToReport(m_nullRecChecker2);
            reporter.AddCheckerToReport(m_duplicatedChecker);
            reporter.AddCheckerToReport(m_employeeDataDictChecker);
            reporter.AddCheckerToReport(m_employeeChecker);
            reporter.AddCheckerToReport(m_historyChecker);
        }


        // ====================================
        // Load SchemaXml
        // ====================================

        /// <summary>
        /// Load db schema from current db
        /// </summary>
        /// <param name="prevResult"></param>
        /// <param name="checkSchema">True if the schemaXml will be used for verifyschema()</param>
        /// <returns>The Task Result</returns>
        private SimplySchemaXml LoadDbSchemaXml(bool prevResult, bool checkSchema)
        {
            VerificationEngine.Instance.Progress.UpdateProgressName(Strings.VERIFICATION_LOADING.ReplaceSimplyTags());
            VerificationEngine.Instance.Progress.AddProgress(Strings.VERIFICATION_SCHEMA.ReplaceSimplyTags(), 1, false);

            SimplySchemaXml srcDbSchemaXml = null;

            if (prevResult)
            {
                //just to verify the schema and doesnt change the content in the databse
                if (checkSchema)
                {
                    m_dbCheckerForSchema = new SimplyDbChecker();
                    srcDbSchemaXml = m_dbCheckerForSchema.LoadSchema(DbEngine, NonSilentMode);
                }
                else //used to verify the entire content in the db to make sure everything is in the money
                {
                    m_dbChecker = new SimplyDbChecker();
                    srcDbSchemaXml = m_dbChecker.LoadSchema(DbEngine, NonSilentMode);
                }
            }

            VerificationEngine.Instance.Progress.UpdateProgress(1);
            VerificationEngine.Instance.Progress.RemoveProgress();
            //need another update.   This would be a displayed one..
            VerificationEngine.Instance.Progress.UpdateProgress(1);

            return (srcDbSchemaXml);
        }
               

        /// <summary>
        /// A Method to verify the database, sql records, schema.
        /// </summary>
        /// <param name="prevResult"></param>
        /// <returns></returns>
        private bool CheckSchema(bool prevResult)
        {
            bool result = prevResult;
            SimplySchemaXml srcDbSchemaXml;

            // ====== check db problems ====
            srcDbSchemaXml = LoadDbSchemaXml(result, true);
            if (srcDbSchemaXml == null)
            {
                result = false;
            }

            // ====== check db schemas ====
            UpdateProgressName(Strings.VERIFICATION_VERIFY.ReplaceSimplyTags());
            if (result)
            {
                m_nullRecChecker1 = VerificationEngine.Instance.CheckNullRecSqlRecords(DbEngine, DBVersion);
            }
            if (result)
            {
                m_duplicatedChecker = VerificationEngine.Instance.CheckDuplicatedRecSqlRecords(DbEngine, DBVersion);
            }
            if (result)
            {
                m_schemaComparer = VerificationEngine.Instance.CompareSchema(m_srcSchemaXml, srcDbSchemaXml, DbEngine);
            }
            if (result)
            {
                m_employeeDataDictChecker = VerificationEngine.Instance.CheckEmployeeHistoryDataDict(DbEngine);
            }            
            IncrementProgressCount(1);
            
            return (result);
        }
        /// <summary>
        /// Fix schema tables.
        /// </summary>
        /// <param name="prevResult"></param>
        /// <returns></returns>
        private bool FixSchema(bool prevResult)
        {
            bool result = prevResult;

            // first attempt to fix all db problems
            UpdateProgressName(Strings.VERIFICATION_FIX.ReplaceSimplyTags());
            if (result)
            {
                result &= VerificationEngine.Instance.FixNullRecSqlRecords(m_nullRecChecker1);
            }
            if (result)
            {
                result &= VerificationEngine.Instance.FixDuplicatedRecSqlRecords(m_duplicatedChecker);
            }
            if (result)
            {
                result &= VerificationEngine.Instance.FixSchema(m_schemaComparer, DbEngine);
            }
            if (result)
            {
                result &= VerificationEngine.Instance.FixEmployeeHistoryDataDict(m_employeeDataDictChecker, DbEngine);
            }            
            IncrementProgressCount(1);

            return (result);
        }

        /// <summary>
        /// Verify the Data.  This will be called after the database has been verified as is via the schema.
        /// </summary>
        /// <param name="prevResult"></param>
        /// <returns></returns>
        private bool CheckData(bool prevResult)
        {
            bool result = prevResult;
            SimplySchemaXml srcDbSchemaXml;

            // ====== check db problems ====
            srcDbSchemaXml = LoadDbSchemaXml(result, false);
            if (srcDbSchemaXml == null)
            {
                result = false;
            }

            // ====== check data problems ====
            UpdateProgressName(Strings.VERIFICATION_VERIFY.ReplaceSimplyTags());
            if (result)
            {
                m_securityChecker = VerificationEngine.Instance.CheckSecurity(m_srcSchemaXml, srcDbSchemaXml, DbEngine);
            }
            IncrementProgressCount(1);
            if (result)
            {
                m_dataDictComparer = VerificationEngine.Instance.CompareDataDictionary(m_srcSchemaXml, srcDbSchemaXml, DbEngine);
            }
            IncrementProgressCount(1);
            if (result)
            {
                m_nxtPIdsComparer = VerificationEngine.Instance.CompareNextPIds(m_srcSchemaXml, srcDbSchemaXml, DbEngine);
            }
            IncrementProgressCount(1);
            if (result)
            {
                m_nullRecChecker2 = VerificationEngine.Instance.CheckNullRecSqlRecords(DbEngine, DBVersion);
            }
            IncrementProgressCount(1);
            if (result)
            {
                m_employeeChecker = VerificationEngine.Instance.CheckEmployeeRecords(DbEngine, DBVersion);
            }
            IncrementProgressCount(1);
            if (result)
            {
                m_historyChecker = VerificationEngine.Instance.CheckHistoryIntegrity(DbEngine);
            }
            IncrementProgressCount(1);

            return (result);
        }
        /// <summary>
        /// Fix the Data.
        /// </summary>
        /// <param name="prevResult"></param>
        /// <returns></returns>
        private bool FixData(bool prevResult)
        {
            bool result = prevResult;

            // first attempt to fix all db problems
            UpdateProgressName(Strings.VERIFICATION_FIX.ReplaceSimplyTags());
            if (result)
            {
                result &= VerificationEngine.Instance.FixSecurity(m_securityChecker, DbEngine);
            }
            IncrementProgressCount(1);
            if (result)
            {
                result &= VerificationEngine.Instance.FixDataDictionary(m_dataDictComparer, DbEngine);
            }
            IncrementProgressCount(1);
            if (result)
            {
                result &= VerificationEngine.Instance.FixNextPIds(m_nxtPIdsComparer, DbEngine);
            }
            IncrementProgressCount(1);
            if (result)
            {
                result &= VerificationEngine.Instance.FixNullRecSqlRecords(m_nullRecChecker2);
            }
            IncrementProgressCount(1);
            if (result)
            {
                result &= VerificationEngine.Instance.FixEmployeeRecords(m_employeeChecker);
            }
            IncrementProgressCount(1);

            return (result);
        }

    }


}
