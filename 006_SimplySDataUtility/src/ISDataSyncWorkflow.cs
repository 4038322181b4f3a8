using System;
using System.Collections.Generic;
using System.Collections;

namespace Simply.SData.Utility
{
    /// <summary>
    /// Interface for several types of workflow, shared by Test bench or UI
    /// </summary>
    public interface ISDataSyncWorkflow
    {
        /// <summary>
        /// Invoke synchronization
        /// </summary>
        /// <param name="progress">progress callback method</param>
        void DoSync(LorriTo.Common.Interfaces.IProgress progress);

        /// <summary>
        /// Get reaserved list of works to do.
        /// To use it in cascading way, this is required
        /// </summary>
        /// <returns>IList</returns>
        IList GetSyncTaskList();
    }
}
