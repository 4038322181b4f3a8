using System;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
    /// <summary>
    /// Progress of caching a company file.
    /// </summary>
    public class DataCachingProgressEventArgs : EventArgs
    {
        private CachingStatus m_status;
        private int m_percentComplete;

        public DataCachingProgressEventArgs(CachingStatus status, int percentComplete)
        {
            m_status = status;
            m_percentComplete = percentComplete;
        }

        public CachingStatus Status
        {
            get { return m_status; }
        }

        public int PercentComplete
        {
            get { return m_percentComplete; }
        }
    }
}
