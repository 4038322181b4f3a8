using System;
using System.Collections;


namespace Simply.SData.Utility
{
    /// <summary>
    /// Interface contains synchronization ops support
    /// </summary>
    public interface ISyncModel
    {
        /// <summary>
        /// Synchronize
        /// </summary>
        /// <param name="progress">progress callback method</param>
        /// <returns>if success</returns>
        bool SynchronizeWithProgress(LorriTo.Common.Interfaces.IProgress progress);

        /// <summary>
        /// Get Resource Kind Task List
        /// </summary>
        /// <returns>IList</returns>
        IList GetSyncTaskList();
    }
}
