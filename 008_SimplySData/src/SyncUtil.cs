/*
 * Holds the per-resource-kind local sync state: a factory picks the subclass for a kind, and each
 * subclass supplies the table id, CRC, audit stamp and validation object. LoadTargetDigestEntries
 * must run before the other members. It detects local changes by comparing stored CRC32 values
 * with freshly computed ones. When anything changed, it bumps this node's digest tick and stamps
 * the changed UUIDs with it, then loads the digest entries used for the server request.
 * UpdateResource and CreateLinkResource save incoming records and then write their UUID rows with
 * a fresh CRC.
 */
using System;

using Simply.SData.Utility;

using LorriTo.Domain.Entities;
using LorriTo.Domain.Entities.Collections;
using Simply.Domain.Utility;
using LorriTo.Integration.SData.Feeds;

using Sage.DALRONO.RALNONO.Framework.BusinessLogic;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic.Collections;

using CyveVo.DataAccess.EntityFilters;

namespace Simply.SData
{
    public abstract class SyncUtil
    {
        public const string SimplyURL = @"http://www.ledger-suite.example/sdata/simply/crmErp/-/";

        /// <summary>
        /// Only customer, sales invoice, receipt and tax kinds are supported; any other kind throws
        /// ArgumentException.
        /// </summary>
        public static SyncUtil CreateSyncUtil(AbstractResourceKind abstractResource)
        {
            switch (abstractResource)
            {
                case AbstractResourceKind.Customer:
                    return new CustomerSyncUtil();
                case AbstractResourceKind.SalesInvoice:
                    return new SalesInvoiceSyncUtil();
                case AbstractResourceKind.Receipt:
                    return new ReceiptSyncUtil();
                case AbstractResourceKind.Tax:
                    return new TaxSyncUtil();
                default:
                    throw new ArgumentException("Invalid ResourceKind.");

            }
        }

        private CRCProvider m_crcProvider = new CRCProvider();
        private SyncDigestEntryList m_syncDigestEntries = new SyncDigestEntryList();

        protected SyncUtil()
        {

        }

        public SyncDigestEntryList SyncDigestEntries
        {
            get { return m_syncDigestEntries; }
        }

        public abstract int SyncDigestTableId { get; }
        protected abstract Object GetObjectToValidate(SimplyCompositeModel compModel);
        protected abstract string GetNewCRC32(int resourceId);
        protected abstract bool GetAuditStamp(int resourceId, ref DateTime? date, ref DateTime? time);

        /// <summary>
        /// Change detection runs first, outside the transaction. Its result decides inside the
        /// transaction whether the local tick is bumped. The method returns true in every case;
        /// failures surface as exceptions.
        /// </summary>
        public bool LoadTargetDigestEntries()
        {
            bool needDigestUpdate = IsAnyResourceChanged();
            SimplySystem.Instance.TransactionManager.DoTransaction(UpdateGetTargetDigestEntries, needDigestUpdate);

            return true;
        }

        /// <summary>
        /// The incoming model is validated, keyed to the existing local record and saved. The
        /// preferred UUID is then refreshed in its own transaction. A validation failure is counted
        /// as a failed record, with no save.
        /// </summary>
        public bool UpdateResource(SimplyCompositeModel compModel, SimplyCompositeModel localResource)
        {
            compModel.IsUpdate = true;

            bool flag = SimplyModelValidator.Instance.ValidateSyncFields(GetObjectToValidate(compModel), compModel);

            if (flag)
            {
                compModel.SetOriginalResourceKey(localResource);
                flag = compModel.SaveSimplyModel();

                if (flag)
                {
                    //Update SDataUUID in a transaction
                    SimplySystem.Instance.TransactionManager.DoTransaction(UpdateSDataUUIDInternal, compModel);
                }
            }
            else
            {
                SDataLogger.Instance.AddCount(compModel.GetRecordType(), false);
            }
            return flag;
        }

        /// <summary>
        /// The same validate-then-save flow as UpdateResource, but for a record with no local data
        /// yet. A new UUID row is written instead of an existing one updated.
        /// </summary>
        public bool CreateLinkResource(SimplyCompositeModel compModel)
        {
            bool flag = SimplyModelValidator.Instance.ValidateSyncFields(GetObjectToValidate(compModel), compModel);
            if (flag)
            {
                flag = compModel.SaveSimplyModel();

                if (flag)
                {
                    //Insert SDataUUID in a transaction
                    SimplySystem.Instance.TransactionManager.DoTransaction(CreateSDataUUIDInternal, compModel);
                }
            }
            else
            {
                SDataLogger.Instance.AddCount(compModel.GetRecordType(), false);
            }
            return flag;
        }

        protected void CreateSDataUUIDInternal(object param)
        {
            SimplyCompositeModel compModel = param as SimplyCompositeModel;
            SDataUUID uuid = compModel.SDataUUID;
            // The CRC is taken from the record as saved, so the next IsAnyResourceChanged sees no
            // local change for it.
            uuid.CRC32 = GetNewCRC32(uuid.ForeignId);
            uuid.IsPreferred = true;
            uuid.Table = this.SyncDigestTableId;
            uuid.Save();
        }

        /// <summary>
        /// Copies the incoming origin (audit stamp, node and tick) onto the stored preferred UUID
        /// and recomputes its CRC from the saved record. If no preferred UUID exists for the table
        /// and record, nothing is written.
        /// </summary>
        protected void UpdateSDataUUIDInternal(object param)
        {
            SimplyCompositeModel compModel = param as SimplyCompositeModel;

            SDataUUIDList uuids = new SDataUUIDList();
            uuids.Load(new SDataUUIDPerferredByTableAndForeignIdFilter(this.SyncDigestTableId, compModel.Id));
            if (uuids.Count == 0)
                return;

            SDataUUID uuid = uuids[0];

            uuid.ASDate = compModel.SDataUUID.ASDate;
            uuid.ASTime = compModel.SDataUUID.ASTime;
            uuid.NodeId = compModel.SDataUUID.NodeId;
            uuid.Tick = compModel.SDataUUID.Tick;
            uuid.CRC32 = GetNewCRC32(uuid.ForeignId);

            uuid.Save();
        }

        /// <summary>
        /// UUIDs without a positive foreign id are ignored. The method stops at the first record
        /// whose current CRC differs from the stored one.
        /// </summary>
        protected virtual bool IsAnyResourceChanged()
        {
            SDataUUIDList uuids = new SDataUUIDList();
            uuids.Load(new SDataUUIDByTableFilter(this.SyncDigestTableId));

            foreach (SDataUUID uuid in uuids)
            {
                if (uuid.ForeignId <= 0)
                    continue;

                string crc = GetNewCRC32(uuid.ForeignId);

                if (crc != uuid.CRC32)
                {
                    return true;
                }
            }

            return false;
        }




        /// <summary>
        /// Changes only the UUID in memory: on a CRC mismatch it records the new CRC, the given
        /// tick and node, and the audit stamp when one is available. The caller saves it.
        /// </summary>
        protected virtual bool IsResourceChanged(SDataUUID uuid, int digestTick, int nodeId)
        {
            string crc = GetNewCRC32(uuid.ForeignId);

            //Update to the DB if needed
            if (crc != uuid.CRC32)
            {
                uuid.CRC32 = crc;
                uuid.Tick = digestTick;
                uuid.NodeId = nodeId;
                DateTime? date = null;
                DateTime? time = null;
                if (GetAuditStamp(uuid.ForeignId, ref date, ref time))
                {
                    uuid.ASDate = date;
                    uuid.ASTime = time;
                }
                return true;
            }

            return false;
        }

        /// <summary>
        /// Ensures a node row exists for this application's own URL. When local changes were found,
        /// the node's digest tick for this table is raised. For example, a stored tick of 4 becomes
        /// 5 and the changed UUIDs are stamped with 5; with no digest row yet, one is created with
        /// tick 1 and priority 1. The digest entries are reloaded in either case.
        /// </summary>
        private void UpdateGetTargetDigestEntries(object param)
        {
            bool needDigestUpdate = (bool)param;

            int nodeId = 0;
            SDataNodeList nodeIdHolder = new SDataNodeList();
            nodeIdHolder.Load(new SDataNodeByURLFilter(SimplyURL));
            if (nodeIdHolder.Count == 0)
            {
                SDataNode node = new SDataNode();
                node.Url = SimplyURL;
                node.Save();
                nodeId = node.ID;
            }
            else
            {
                nodeId = nodeIdHolder[0].ID;
            }

            if (needDigestUpdate)
            {
                DateTime now = DateTime.Now;

                DateTime nullableDate = new DateTime(now.Year, now.Month, now.Day, 0, 0, 0, 0);
                DateTime nullableTime = new DateTime(1899, 12, 30, now.Hour, now.Minute, now.Second, 0);

                SDataDigestList digestList = new SDataDigestList();
                digestList.Load(new SDataDigestByNodeAndTableFilter(SyncDigestTableId, nodeId));
                // Starts at 1 to match the tick given to a newly created digest row below.
                int digestTick = 1;
                if (digestList.Count > 0)
                {
                    digestList[0].Tick = digestList[0].Tick + 1;
                    digestTick = digestList[0].Tick;
                    digestList[0].Date = nullableDate;
                    digestList[0].Time = nullableTime;
                    digestList.Save();
                }
                else
                {
                    SDataDigest digest = new SDataDigest();
                    digest.Table = SyncDigestTableId;
                    digest.Tick = 1;
                    digest.NodeId = nodeId;
                    digest.Priority = 1;
                    digest.Date = nullableDate;
                    digest.Time = nullableTime;
                    digest.Save();
                }

                UpdatePerResourceSyncState(digestTick, nodeId);
            }

            m_syncDigestEntries.Load(SyncDigestTableId);
        }


        /// <summary>
        /// Checks every UUID of this table with a positive foreign id, without stopping early, so
        /// all changed records get the new tick. The list is saved only if at least one changed.
        /// </summary>
        private bool UpdatePerResourceSyncState(int digestTick, int nodeId)
        {
            bool isDirty = false;

            SDataUUIDList uuids = new SDataUUIDList();
            uuids.Load(new SDataUUIDByTableFilter(this.SyncDigestTableId));

            foreach (SDataUUID uuid in uuids)
            {
                if (uuid.ForeignId <= 0)
                    continue;

                if (IsResourceChanged(uuid, digestTick, nodeId))
                {
                    isDirty = true;
                }
            }

            if (isDirty)
                uuids.Save();

            return isDirty;

        }

    }
}
