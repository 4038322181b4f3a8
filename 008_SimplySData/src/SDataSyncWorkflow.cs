/*
 * Defines a sync workflow over one SDataSession. Subclasses supply the contract resource manager,
 * the ordered task list and the alert messages. Assigning a session, through the constructor or
 * the property, immediately installs a fresh resource manager on it. The task list is built once
 * on first request and cached, then DoSync walks it pair by pair with one running progress slot
 * index. Any exception escaping a pair ends the whole run. SDataSyncWorkflowBB builds link/sync
 * pairs for customers, taxes, sales invoices and receipts, in that order.
 */
using System;
using System.Collections;

using Simply.SData.Utility;

using LorriTo.Common.Interfaces;
using Simply.Domain.Utility;
using LorriTo.Integration.SData.Feeds;
using LorriTo.Integration.SData.Feeds.GCRM;

using System.Net;

namespace Simply.SData
{
    public abstract class SDataSyncWorkflow : ISDataSyncWorkflow
    {
        private SDataSession m_session;
        /// <summary>
        /// Leaves the session null, so a session must be assigned through SDataSessionInstance
        /// before VerifyConnection, DoSync or AddLinkAndSyncTasks use it.
        /// </summary>
        public SDataSyncWorkflow()
        {
            m_session = null;
        }
        public SDataSyncWorkflow(SDataSession session)
        {
            m_session = session;

            this.m_session.ResourceManager = CreateContractResourceManager();
        }

        protected SDataSession SDataSessionInstance
        {
            get { return this.m_session; }
            set
            {
                this.m_session = value;
                this.m_session.ResourceManager = CreateContractResourceManager();
            }
        }

        protected abstract IContractResourceManager CreateContractResourceManager();

        private SyncTaskList m_syncTaskList;

        /// <summary>
        /// Succeeds only when the session can initialize its credentials.
        /// </summary>
        public bool VerifyConnection()
        {
            if (!m_session.InitializeCredentials())
                return false;

            return true;
        }

        /// <summary>
        /// Built lazily through the subclass on first call and reused afterwards, so later calls
        /// return the same list instance.
        /// </summary>
        public IList GetSyncTaskList()
        {
            if (m_syncTaskList == null)
                m_syncTaskList = CreateSyncTaskList();

            return m_syncTaskList;
        }

        protected abstract SyncTaskList CreateSyncTaskList();

        public virtual void DoSync(IProgress progress)
        {
            CreateContractResourceManager();

            // Shared with each pair by reference. Each pair advances it past its own tasks, and
            // the loop adds one more per pair.
            int taskIndex = 0;
            // The try encloses the whole loop, so one failing pair stops every remaining pair
            // rather than just itself.
            try
            {
                foreach (SDataSyncTaskPair taskPair in GetSyncTaskList())
                {
                    taskPair.DoTask(progress, ref taskIndex);
                    taskIndex++;
                }
            }
            catch (SDataAbortException)
            {
                ////Synchronization aborted due to critical error. Detail log should be added in SDataLogger
            }
            catch (WebException wex)
            {
                // A timeout gets its own message. Every other web failure falls back to the
                // catch-all message.
                if (wex.Status == WebExceptionStatus.Timeout)
                    SimplySystem.Instance.AlertInstance.StopAlert(GetTimeOutMessage());
                else
                    SimplySystem.Instance.AlertInstance.StopAlert(GetCatchAllMessage());
            }
            catch (Exception)
            {
                SimplySystem.Instance.AlertInstance.StopAlert(GetCatchAllMessage());
            }
        }

        protected virtual SimplyMessage GetTimeOutMessage()
        {
            throw new Exception("The method or operation is not implemented.");
        }

        protected virtual SimplyMessage GetCatchAllMessage()
        {
            throw new Exception("The method or operation is not implemented.");
        }

        /// <summary>
        /// Both tasks share the session and the status text, so the linker and synchronizer for one
        /// kind show the same progress label.
        /// </summary>
        protected void AddLinkAndSyncTasks(SyncTaskList taskList, AbstractResourceKind abstractResource, string progressName)
        {
            SDataLinker linker = new SDataLinker(abstractResource, this.m_session);
            linker.StatusText = progressName;
            SDataSynchronizer synchronizer = new SDataSynchronizer(abstractResource, this.m_session);
            synchronizer.StatusText = progressName;
            taskList.Add(new SDataSyncTaskPair(linker, synchronizer));
        }
    }

    public class SDataSyncWorkflowBB : SDataSyncWorkflow
    {

        public SDataSyncWorkflowBB(SDataSession session)
            : base(session)
        {

        }
        /// <summary>
        /// The order of adding sets the run order: customers, then taxes, then sales invoices, then
        /// receipts. The list is passed through SDataFactory.FormatTaskList before being returned
        /// and cached.
        /// </summary>
        protected override SyncTaskList CreateSyncTaskList()
        {
            SyncTaskList taskList = new SyncTaskList();
            string progressName = SimplyLanguage.Instance.GetString("NET_BBIntegration", "SYNC_CUSTOMERS");

            AddLinkAndSyncTasks(taskList, AbstractResourceKind.Customer, progressName);

            progressName = SimplyLanguage.Instance.GetString("NET_BBIntegration", "SYNC_TAXES");

            AddLinkAndSyncTasks(taskList, AbstractResourceKind.Tax, progressName);

            progressName = SimplyLanguage.Instance.GetString("NET_BBIntegration", "SYNC_INVOICES");
            AddLinkAndSyncTasks(taskList, AbstractResourceKind.SalesInvoice, progressName);

            progressName = SimplyLanguage.Instance.GetString("NET_BBIntegration", "SYNC_RECEIPTS");

            AddLinkAndSyncTasks(taskList, AbstractResourceKind.Receipt, progressName);

            SDataFactory.FormatTaskList(taskList);
            return taskList;
        }

        protected override IContractResourceManager CreateContractResourceManager()
        {
            return new GCRMResourceManager();
        }

        protected override SimplyMessage GetCatchAllMessage()
        {
            return new SimplyMessage(SimplyMessageId.CUSTOM, "NET_BBIntegration", "UNKNOWN_CONNECT_ERROR");
        }

        protected override SimplyMessage GetTimeOutMessage()
        {
            return new SimplyMessage(SimplyMessageId.CUSTOM, "NET_BBIntegration", "TIMEOUTERROR_ERROR");
        }
    }
}
