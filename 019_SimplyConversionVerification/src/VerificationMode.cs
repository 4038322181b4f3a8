using System;
using LorriTo.Globals;
using Simply.Conversion.Verification.Resources;

namespace Simply.Conversion.Verification
{
    /// <summary>
    /// Base class of the Simply verification modes
    /// </summary>
    internal abstract class VerificationMode
    {

        private DbEngine m_dbEngine;
        private SimplyVersionInfo m_dbVersion;
        private bool m_nonSilentMode;

        /// <summary>
        /// Constructor
        /// </summary>
        public VerificationMode()
        {
            m_dbEngine = null;
            m_dbVersion = null;
            m_nonSilentMode = false;
        }

        /// <summary>
        /// Number of allocated tasks in the status bar
        /// </summary>
        protected abstract int NumberOfTasks { get; }

        /// <summary>
        /// Create the reporter for this mode
        /// </summary>
        /// <returns></returns>
        protected abstract Reporter CreateReporter();

        /// <summary>
        /// Add all available checkers to the reporter
        /// </summary>
        /// <param name="reporter">The reporter to have checkers added</param>
        protected abstract void AddCheckersToReport(Reporter reporter);

        /// <summary>
        /// Engine of the database being verified
        /// </summary>
        protected DbEngine DbEngine
        {
            get { return (m_dbEngine); }
            private set { m_dbEngine = value; }
        }

        /// <summary>
        /// Version of the database being verified
        /// </summary>
        protected SimplyVersionInfo DBVersion
        {
            get { return (m_dbVersion); }
            private set { m_dbVersion = value; }
        }

        /// <summary>
        /// True if the user may be prompted
        /// </summary>
        protected bool NonSilentMode
        {
            get { return (m_nonSilentMode); }
            private set { m_nonSilentMode = value; }
        }

        /// <summary>
        /// Verify and fix the given database
        /// </summary>
        /// <param name="dbPath"></param>
        /// <param name="nonSilentMode"></param>
        /// <returns>true: success; false: failure</returns>
        public bool VerifyFixDatabase(string dbPath, bool nonSilentMode)
        {
            NonSilentMode = nonSilentMode;

            if (Initialize(dbPath))
            {
                VerificationEngine.Instance.Progress.AddProgress(Strings.VERIFICATION_LOADING.ReplaceSimplyTags(), NumberOfTasks, false);

                bool result = true;
                result = PreVerificationTasks(result);
                result = DoVerificationTasks(result);
                result = PostVerificationTasks(result);

                VerificationEngine.Instance.Progress.RemoveProgress();
                return (result);
            }

            return (false);
        }

        /// <summary>
        /// Prepare for doing verification tasks
        /// </summary>
        /// <param name="dbPath"></param>
        /// <returns></returns>
        protected virtual bool Initialize(string dbPath)
        {
            if (DbEngine == null)
            {
                DbEngine = DbManager.Instance.GetDbEngine(dbPath, false);
                DBVersion = new SimplyVersionInfo();
                if (DBVersion.SetVersion(DbEngine))
                {
                    LogManager.Instance.LogEngine.WriteRawLine(String.Format("{0}:{1}:{2}", dbPath, DBVersion.Version, DBVersion.Country));
                }
            }

            return (true);
        }

        /// <summary>
        /// Pre verification task
        /// </summary>
        /// <param name="prevResult"></param>
        /// <returns></returns>
        protected virtual bool PreVerificationTasks(bool prevResult)
        {
            return (prevResult);
        }

        /// <summary>
        /// Perform all verification tasks
        /// </summary>
        /// <param name="prevResult"></param>
        /// <returns></returns>
        protected virtual bool DoVerificationTasks(bool prevResult)
        {
            return (prevResult);
        }

        /// <summary>
        /// Post verification task
        /// </summary>
        /// <param name="prevResult"></param>
        /// <returns></returns>
        protected virtual bool PostVerificationTasks(bool prevResult)
        {
            if (NonSilentMode)
            {
                DisplaySummary(prevResult);
            }

            return (prevResult);
        }

        /// <summary>
        /// Display a summary for the verification
        /// </summary>
        /// <param name="prevResult"></param>
        protected virtual void DisplaySummary(bool prevResult)
        {
            Reporter reporter = CreateReporter();
            AddCheckersToReport(reporter);
            reporter.DisplayErrorReport();
        }

        /// <summary>
        /// Update the name of the current progress
        /// </summary>
        /// <param name="newName"></param>
        protected void UpdateProgressName(string newName)
        {
            VerificationEngine.Instance.Progress.UpdateProgressName(newName);
        }

        /// <summary>
        /// Advance the progress
        /// </summary>
        /// <param name="count"></param>
        protected void IncrementProgressCount(int count)
        {
            VerificationEngine.Instance.Progress.UpdateProgress(count);
        }

        /// <summary>
        /// Reduce the progress maximum
        /// </summary>
        /// <param name="count"></param>
        protected void DecrementProgressMax(int count)
        {
            VerificationEngine.Instance.Progress.UpdateProgressMax(count);
        }

    }


}
