using System.Data.Common;

namespace Simply.Conversion.Verification
{
    /// <summary>
    /// Base class for performing database record fixing operations.
    /// </summary>
    internal abstract class SimplyRecordsFixer
    {
        #region Member Variables
        private DbEngine m_dbEngine;
        #endregion

        /// <summary>
        /// Fixes all invalid records in the list.
        /// </summary>
        /// <param name="checker">Checker object containing invalid records.</param>
        /// <returns>True if all records fixed or false otherwise.</returns>
        public abstract bool FixInvalidRecords(SimplyRecordsChecker checker);

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="dbEngine">Engine used for database operations.</param>
        public SimplyRecordsFixer(DbEngine dbEngine)
        {
            m_dbEngine = dbEngine;
        }
        /// <summary>
        /// DbEngine object.
        /// </summary>
        protected DbEngine DbEngine
        {
            get { return m_dbEngine; }
        }
    }
}
