// Stand-in for the host accounting program's LorriTo.Common.Interfaces.IProgress: the progress of a
// long task (the sync), given by the screen that runs it.
using System;

namespace LorriTo.Common.Interfaces
{
    public interface IProgress
    {
        /// <summary>Sets the progress of one task of the list, 0 to 1000.</summary>
        void SetProgress(int taskIndex, int progress);

        /// <summary>True once the user cancelled.</summary>
        bool IsAborted { get; }

        /// <summary>Runs a domain method on the thread of the progress screen.</summary>
        object InvokeFromDomain(Delegate method, object[] args);
    }
}
