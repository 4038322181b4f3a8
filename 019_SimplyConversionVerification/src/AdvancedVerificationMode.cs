using LorriTo.Globals;
using Simply.Conversion.Verification.Resources;

namespace Simply.Conversion.Verification
{
    /// <summary>
    /// Advanced Verification Mode for Simply
    /// </summary>
    internal class AdvancedVerificationMode : BasicVerificationMode
    {

        // used to check for corrupted records
        protected bool m_abortFix;
        protected SimplyCorruptedRecordsChecker m_corruptedChecker;

        // used to check for orphaned records
        protected SimplyOrphanedRecordsChecker m_orphanedChecker;
        protected SimplyOrphanedRecordsChecker m_orphanedChecker2;

        /// <summary>
        /// Constructor
        /// </summary>
        public AdvancedVerificationMode()
            : base()
        {

        }

        protected override int NumberOfTasks
        {
            get
            {
                return (base.NumberOfTasks + 6);
            }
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

            if (result)
            {
                m_corruptedChecker = null;
                m_orphanedChecker = null;
                m_orphanedChecker2 = null;
                m_abortFix = false;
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

            result = base.DoVerificationTasks(prevResult);

            result = CheckRecords(result);
            result = FixRecords(result);

            return (result);
        }

        /// <summary>
        /// Create a advanced reporter
        /// </summary>
        /// <returns></returns>
        protected override Reporter CreateReporter()
        {
            return(new AdvancedReporter());
        }

        /// <summary>
        /// Add all available checkers to the reporter
        /// </summary>
        /// <param name="reporter">The reporter to have checkers added</param>
        protected override void AddCheckersToReport(Reporter reporter)
        {
            base.AddCheckersToReport(reporter);
            reporter.AddCheckerToReport(m_corruptedChecker);
            reporter.AddCheckerToReport(m_orphanedChecker);
            reporter.AddCheckerToReport(m_orphanedChecker2);
        }

        /// <summary>
        /// Display a summary for the verification
        /// </summary>
        /// <param name="prevResults">prevResult = true: all tasks done successfully; prevResult = false: at least one task failed</param>
        protected override void DisplaySummary(bool prevResults)
        {
            if (m_abortFix) return;
            base.DisplaySummary(prevResults);
        }

        /// <summary>
        /// Prompts to fix records
        /// </summary>
        protected bool PromptToFixRecords()
        {
            AdvancedReporter reporter = new AdvancedReporter();
            reporter.AddCheckerToReport(m_corruptedChecker);
            reporter.AddCheckerToReport(m_orphanedChecker);
            m_abortFix = !reporter.PromptToFixErrors();
            return (!m_abortFix);
        }

        /// <summary>
        /// Checks if a tabel can marked fixed 
        /// </summary>
        /// <returns></returns>
        protected override bool CanMarkTableFixed()
        {
            if (base.CanMarkTableFixed())
            {
                return (true);
            }
            if (m_corruptedChecker.HasProblemsToFix && m_corruptedChecker.HasFixedProblems)
            {
                return (true);
            }
            if (m_orphanedChecker.HasProblemsToFix && m_orphanedChecker.HasFixedProblems)
            {
                return (true);
            }

            return (false);
        }              

        /// <summary>
        /// A Method to check the tables for corrupted,orphaned records
        /// </summary>
        /// <param name="prevResult"></param>
        /// <returns></returns>
        private bool CheckRecords(bool prevResult)
        {
            bool result = prevResult;

            // ====== check db problems ====

            UpdateProgressName(Strings.VERIFICATION_VERIFY.ReplaceSimplyTags());

            if (result)
            {
                m_corruptedChecker = VerificationEngine.Instance.CheckCorruptedRecords(DbEngine, DBVersion);
            }
            IncrementProgressCount(1);
            if (result)
            {
                m_orphanedChecker = VerificationEngine.Instance.CheckOrphanedRecords(DbEngine, DBVersion);
            }            
            IncrementProgressCount(1);

            return (result);
        }

        /// <summary>
        /// A Method to fix the tables (corrupted, orphaned records).
        /// Only fixed if the verifyschema is true.
        /// </summary>
        /// <param name="prevResult"></param>
        /// <returns></returns>
        private bool FixRecords(bool prevResult)
        {
            bool result = prevResult;

            if (!NonSilentMode || PromptToFixRecords())
            {
                UpdateProgressName(Strings.VERIFICATION_FIX.ReplaceSimplyTags());

                if (result)
                {
                    result &= VerificationEngine.Instance.FixCorruptedRecords(m_corruptedChecker);
                }
                IncrementProgressCount(1);

                if (result)
                {
                    result &= VerificationEngine.Instance.FixOrphanedRecords(m_orphanedChecker);
                }
                IncrementProgressCount(1);

                // re-verify orphaned records
                UpdateProgressName(Strings.VERIFICATION_VERIFY.ReplaceSimplyTags());
                if (result )
                {
                    m_orphanedChecker2 = VerificationEngine.Instance.CheckOrphanedRecords(DbEngine, DBVersion);
                }
                IncrementProgressCount(1);
                if (result )
                {
                    result &= VerificationEngine.Instance.FixOrphanedRecords(m_orphanedChecker2);                      
                }                                
                IncrementProgressCount(1);
            }
            else
            {
                DecrementProgressMax(4);
            }

            return (result);
        }

    }


}
