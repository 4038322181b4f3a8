/*
 * Base class for SData sync steps. It holds the resource kind and session that a task works on,
 * and through DoTask it sets the progress sink and runs the abort check that each override must
 * call before doing its own work.
 */
using System;
using LorriTo.Common.Interfaces;
using Simply.SData.Utility;
using LorriTo.Integration.SData.Feeds.GCRM;

namespace Simply.SData
{
    public abstract class SDataWorkerTask
    {
        private IProgress m_progress;
        private SDataSession m_session;
        private AbstractResourceKind m_abstractResource;
        private String m_statusText;

        /// <summary>
        /// Leaves the resource and session null, so AbstractResource and Session return null for
        /// tasks built this way.
        /// </summary>
        public SDataWorkerTask()
        { }

        public SDataWorkerTask(AbstractResourceKind abstractResource, SDataSession session)
        {
            m_abstractResource = abstractResource;
            m_session = session;
        }

        public string StatusText
        {
            get { return m_statusText; }
            set { m_statusText = value; }
        }

        protected AbstractResourceKind AbstractResource
        {
            get { return m_abstractResource; }
        }

        protected SDataSession Session
        {
            get { return m_session; }
        }

        protected IProgress Progress
        {
            get { return m_progress; }
        }

        /// <summary>
        /// Reports 0 for taskIndex and throws SDataAbortException if the run is aborted; the abort
        /// flag is checked only here, at the start of a task.
        /// </summary>
        internal virtual void DoTask(IProgress progress, int taskIndex)
        {
            m_progress = progress;
            m_progress.SetProgress(taskIndex, 0);
            if (m_progress.IsAborted)
            {
                throw new SDataAbortException();
            }
        }
    }

}
