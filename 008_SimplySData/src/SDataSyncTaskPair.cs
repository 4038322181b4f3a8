/*
 * Pairs a linking task with a synchronizing task for one resource kind and runs them in order,
 * sharing a progress slot counter passed by reference. The linker runs first. If it found no
 * entries, the synchronizer's slot is marked complete and the synchronizer is skipped.
 * SyncTaskList is the ordered list of these pairs.
 */
using System;
using System.Collections.Generic;

using LorriTo.Common.Interfaces;
using Simply.SData.Utility;

using Sage.DALRONO.RALNONO.Framework.BusinessLogic.Collections;

namespace Simply.SData
{
    public class SDataSyncTaskPair
    {
        public SDataSyncTaskPair(SDataWorkerTask linker, SDataWorkerTask synchronizer)
        {
            m_linker = linker;
            m_synchronizer = synchronizer;
        }

        private SDataWorkerTask m_linker;
        public SDataWorkerTask Linker
        {
            get { return m_linker; }
        }

        private SDataWorkerTask m_synchronizer;
        public SDataWorkerTask Synchronizer
        {
            get { return m_synchronizer; }
        }

        /// <summary>
        /// Each task in the pair takes one progress slot. Starting at taskIndex 0, the linker
        /// reports on slot 0 and the synchronizer on slot 1. The caller then advances past the
        /// pair. If the linker is null, the synchronizer uses the starting slot.
        /// </summary>
        internal void DoTask(IProgress progress, ref int taskIndex)
        {
            if (m_linker != null)
            {
                m_linker.DoTask(progress, taskIndex);
                taskIndex++;
                // This cast assumes the linker task is an SDataLinker. With zero entries, slot
                // taskIndex (the synchronizer's slot) is filled to 1000 and the synchronizer does
                // not run.
                if (((SDataLinker)m_linker).TotalEntries == 0)
                {
                    progress.SetProgress(taskIndex, 1000);
                    return;
                }
            }

            if (m_synchronizer != null)
            {
                m_synchronizer.DoTask(progress, taskIndex);
            }
        }
    }

    public class SyncTaskList : List<SDataSyncTaskPair>
    {

    }
}
