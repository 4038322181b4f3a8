/*
 * Pulls changed records of one resource kind from a sync server and applies them locally. It first
 * refreshes the local digest through a kind-specific SyncUtil. It then POSTs that digest as a
 * $syncSource request and pages through the returned feed. Each eligible entry is synced via
 * SyncAResource, which updates only records already present locally, deciding by UUID node and
 * tick comparisons against both digests. Only if no entry failed is the server's digest stored
 * locally; an END request for the run is then sent and the progress slot closed.
 */
using System;

using Sage.Common.Syndication;
using Sage.Integration.Messaging.Model;

using Simply.SData.Utility;
using LorriTo.Common.Interfaces;
using Simply.Domain.Utility;
using LorriTo.Domain.Entities;
using LorriTo.Domain.Entities.Collections;
using LorriTo.Integration.SData.Feeds;
using LorriTo.Integration.SData.Feeds.GCRM;

using Sage.DALRONO.RALNONO.Framework.BusinessLogic.Collections;

using CyveVo.DataAccess.EntityFilters;


namespace Simply.SData
{
    public class SDataSynchronizer : SDataWorkerTask
    {
        private SDataSynchronizer() { }

        public SDataSynchronizer(AbstractResourceKind abstractResource, SDataSession session)
            : base(abstractResource, session)
        {
        }

        private SyncUtil m_syncUtil;
        /// <summary>
        /// Created on first use for this task's resource kind, so the digest entries it loads in
        /// DoTask are the ones later read by NeedToUpdateLocalResource and CreateFeedAutoPager.
        /// </summary>
        private SyncUtil SyncUtil 
        {
            get
            {
                if (m_syncUtil == null)
                {
                    m_syncUtil = SyncUtil.CreateSyncUtil(this.AbstractResource);
                }
                return m_syncUtil;
            }
        }
        /// <summary>
        /// The server's digest from the current run, read by NeedToUpdateLocalResource and
        /// persisted by UpdateDigest.
        /// </summary>
        private Digest m_syncDigest;
        /// <summary>
        /// Set by any failing entry, in SyncAResource or the catch blocks. When true, UpdateDigest
        /// is skipped for the run.
        /// </summary>
        private bool m_someSyncFailed = false;
        internal override void DoTask(IProgress progress, int taskIndex) 
        {
            base.DoTask(progress, taskIndex);

            if (!this.SyncUtil.LoadTargetDigestEntries())
                return;

            IFeedHandler feedHandler = Session.ResourceManager.CreateFeedHandler(this.AbstractResource);
            IFeedAutoPager autoPager = CreateFeedAutoPager(feedHandler);
            
            // Returning here also skips the END request and the final progress update.
            if (autoPager == null)
                return;

            m_syncDigest = autoPager.Digest;
            string uriFromProcess = autoPager.Location;
            int totalCount = autoPager.TotalCount;
            int feedEntryCount = 0;

            //Make sure there is a resource to sync
            if (totalCount > 0)
            {
                foreach (FeedEntry entry in autoPager)
                {
                    // Progress is scaled to 0..1000 by entries seen. For example, with 4 entries
                    // the third starts at 2*1000/4 = 500.
                    Progress.SetProgress(taskIndex, (feedEntryCount * 1000) / totalCount);
                    if (entry != null && !entry.IsDeleted && !feedHandler.SkipSync(entry))
                    {
                        try
                        {
                            // Routed through the progress object's invoke so SyncAResource runs
                            // from there. Exceptions it raises are caught below per entry, so one
                            // bad record does not stop the loop.
                            Progress.InvokeFromDomain(new InvokeDelegate(SyncAResource), new object[] { entry });
                        }
                        catch (SDataDependencyNotFoundException ex)
                        {
                            //use the non invoke version of method calls
                            //there is a bug in progress control's invoking mechanism that we miss the sync
                            //info of a record
                            SDataLogger.Instance.AddError(ex.Customer, ex.Message, ex.Type);
                            SDataLogger.Instance.AddCount(ex.Type, false);

                            m_someSyncFailed = true;
                        }
                        catch (NullReferenceException)
                        {
                            //Carry on if invoke failed
                            m_someSyncFailed = true;
                        }
                        catch (Exception)
                        { 
                            m_someSyncFailed = true;
                        }
                    }

                    // Counted even for null, deleted or skipped entries, so progress still moves
                    // through the whole feed.
                    feedEntryCount++;
                }

                // The server's digest is saved only after a run with no failures, so a partly
                // failed run does not record ticks for records that were never applied.
                if (!m_someSyncFailed)
                    SimplySystem.Instance.TransactionManager.DoTransaction(UpdateDigest);
            }

            //Tell the sync server that we are done with the des document we requested.
            IFeed emptyFeed = null;
            // Sent even when the feed was empty, to close the server-side run started by the
            // $syncSource request.
            ISDataRequest endReq = Session.CreateSDataRequest(uriFromProcess, emptyFeed, RequestVerb.END);
            endReq.Send();

            Progress.SetProgress(taskIndex, 1000);
        }

        /// <summary>
        /// Entries with an empty UUID, or with no matching local record, are ignored, so sync never
        /// creates new records. When the local record has no data, a link record is created from
        /// the entry. Otherwise the record is updated, and only if NeedToUpdateLocalResource says
        /// the incoming version is newer. A null transformed model or a failed save marks the run
        /// as failed.
        /// </summary>
        private void SyncAResource(object args)
        {
            FeedEntry entry = (FeedEntry)args;
            if (Guid.Empty != entry.UUID)
            {
                IFeedHandler feedHandler = Session.ResourceManager.CreateFeedHandler(this.AbstractResource);

                SimplyCompositeModel compModel = feedHandler.FindLocalResourceByUUID(entry);
                if (compModel == null)//Do not add new resource in sync.
                    return; 

                SDataUUID uuidToSync = SimplyCompositeModel.GetSDataUUIDFromFeedEntry(entry);
                if (compModel.Data == null ||
                    NeedToUpdateLocalResource(compModel.SDataUUID, uuidToSync, feedHandler.ConcreteResourceKind))
                {
                    SimplyCompositeModel newModel = feedHandler.Transformer.CreateCompositeModel(entry);
                    if (newModel == null)
                    {
                        m_someSyncFailed = true;
                        return;
                    }

                    if (compModel.Data == null)
                    {
                        if (!this.SyncUtil.CreateLinkResource(newModel))
                        {
                            m_someSyncFailed = true;
                            return;
                        }
                    }
                    else
                    {
                        if (!this.SyncUtil.UpdateResource(newModel, compModel))
                        {
                            m_someSyncFailed = true;
                            return;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Example: both UUIDs are from the same node with local tick 5 and incoming tick 7, so an
        /// update is needed. For different nodes, the local version wins only if it is at least as
        /// new as the server's digest says for its node, and the incoming tick is older than what
        /// the local digest already holds for the incoming node. A missing node row or digest entry
        /// leans toward updating.
        /// </summary>
        private bool NeedToUpdateLocalResource(SDataUUID localUUID, SDataUUID uuidToSync, string resourceKind)
        {
            if (localUUID.NodeId == uuidToSync.NodeId)
                return localUUID.Tick < uuidToSync.Tick;

            //local uuid has other originating node id
            SDataNode node = new SDataNode(localUUID.NodeId);
            if (!node.Load())
                return true;//the local node is deleted

            // Server digest endpoints are the node URL plus the resource kind, as built in
            // CreateDigestEntry, so the kind is appended before searching.
            string url = node.Url + resourceKind;
            DigestEntry targetDigest = FindDigestByEndPoint(m_syncDigest.Entries, url);

            //our record is the most recent from another source, we need update
            if (targetDigest != null && localUUID.Tick < targetDigest.tick)
                return true;

            //our record is the most recent, so no update
            //or targetDigest is null. such case should not be
            //we assume we should not need to update in such case
            node = new SDataNode(uuidToSync.NodeId);
            if (!node.Load())
                return true;//the node is deleted. such case should not be

            // Local sync digest entries store the bare node URL, so no kind is appended here.
            SyncDigestEntry sourceDigest = FindDigestByEndPoint(SyncUtil.SyncDigestEntries, node.Url);

            //our record is the most recent from us, we do not need update
            if (sourceDigest != null && uuidToSync.Tick < sourceDigest.Tick)
                return false;

            //if the sourceDigest is null, it is considered
            //we need update in this case. such case should not be
            return true;
        }

        /// <summary>
        /// Matching is case-insensitive and returns the first hit, or null when no endpoint
        /// matches.
        /// </summary>
        private DigestEntry FindDigestByEndPoint(DigestEntry[] entries, string endPoint)
        {
            for (int index = 0; index < entries.Length; index++)
            {
                if (String.Compare(entries[index].EndPoint, endPoint, true) == 0)
                    return entries[index];
            }
            return null;
        }

        /// <summary>
        /// The same case-insensitive, first-match lookup as above, but over the locally stored
        /// digest list keyed by Url.
        /// </summary>
        private SyncDigestEntry FindDigestByEndPoint(SyncDigestEntryList list, string endPoint)
        {
            SyncDigestEntry found = null;
            foreach (SyncDigestEntry entry in list)
            {
                if (String.Compare(entry.Url, endPoint, true) == 0)
                {
                    found = entry;
                    break;
                }
            }
            return found;
        }

        /// <summary>
        /// Persists the server digest into local digest rows, one per foreign node for this table.
        /// Each endpoint is cut back to its base URL, keeping the trailing slash, by dropping the
        /// text after the last slash. The local node's own entry is skipped. An unknown base URL
        /// gets a new SDataNode row. An existing digest row for the node and table is overwritten;
        /// otherwise one is inserted.
        /// </summary>
        private void UpdateDigest()
        {
            foreach (DigestEntry entry in m_syncDigest.Entries)
            {
                int lastSeperator = entry.EndPoint.LastIndexOf("/");
                string url = entry.EndPoint.Substring(0, lastSeperator + 1);
                if (String.Compare(url, SyncUtil.SimplyURL, true) == 0)
                    continue;

                int nodeId = 0;
                SDataNodeList nodeIdHolder = new SDataNodeList();
                nodeIdHolder.Load(new SDataNodeByURLFilter(url));
                if (nodeIdHolder.Count == 0)
                {
                    SDataNode node = new SDataNode();
                    node.Url = url;
                    node.Save();
                    nodeId = node.ID;
                }
                else
                {
                    nodeId = nodeIdHolder[0].ID;
                }

                DateTime entryDate = entry.Stamp;
                // The stamp is split into a date at midnight and a clock time on the fixed date
                // 1899-12-30, the same layout CreateDigestEntry recombines.
                DateTime nullableDate = new DateTime(entryDate.Year, entryDate.Month, entryDate.Day, 0, 0, 0, 0);
                DateTime nullableTime = new DateTime(1899, 12, 30, entryDate.Hour, entryDate.Minute, entryDate.Second, 0);

                SDataDigestList digestList = new SDataDigestList();
                digestList.Load(new SDataDigestByNodeAndTableFilter(SyncUtil.SyncDigestTableId, nodeId));
                if (digestList.Count > 0)
                {
                    digestList[0].Date = nullableDate;
                    digestList[0].Time = nullableTime;
                    digestList[0].Tick = entry.tick;
                    digestList[0].Priority = entry.ConflictPriority;
                    digestList.Save();
                }
                else
                {
                    SDataDigest digest = new SDataDigest();
                    digest.Date = nullableDate;
                    digest.Time = nullableTime;
                    digest.Table = SyncUtil.SyncDigestTableId;
                    digest.Tick = entry.tick;
                    digest.NodeId = nodeId;
                    digest.Priority = entry.ConflictPriority;
                    digest.Save();
                }
            }
        }

        /// <summary>
        /// Each call uses a new tracking GUID and the current time as the run stamp. It also
        /// overwrites Session.UriQuery with this kind's $syncSource query. The posted body is a
        /// digest entry listing the locally known node ticks for this kind.
        /// </summary>
        private IFeedAutoPager CreateFeedAutoPager(IFeedHandler feedHandler)
        {
            string uriQuery = "$syncSource?trackingID={0}&runName={1}&runStamp={2}";
            uriQuery = string.Format(uriQuery, Guid.NewGuid().ToString(), Session.RunName, (new W3CDateTime(DateTime.Now)).ToString());
            Session.UriQuery = feedHandler.ConcreteResourceKind + "/" + uriQuery;

            DigestFeedEntry entry = new DigestFeedEntry();

            //remove inappropriate properties
            entry.Author = null;
            entry.Source = null;
            entry.Summary = null;
            entry.Published = DateTime.Now;

            string kindBaseUrl = SyncUtil.SimplyURL + feedHandler.ConcreteResourceKind;
            string syncSourceUrl = kindBaseUrl + @"/$syncDigest";
            FeedLink link = new FeedLink(syncSourceUrl, LinkType.Self, MediaType.Atom, "Refresh");
            entry.Links.Add(link);
            entry.Id = syncSourceUrl;
            entry.Title = string.Format("Synchronization Digest for {0}", feedHandler.ConcreteResourceKind);
            entry.Origin = kindBaseUrl;
            // One digest entry per stored sync digest row, so an empty local digest posts an empty
            // list.
            entry.Entries = CreateDigestEntries(SyncUtil.SyncDigestEntries, feedHandler.ConcreteResourceKind);

            IFeedAutoPager autoPager = feedHandler.CreateFeedAutoPager(Session, RequestVerb.POST, entry);

            return autoPager;
        }

        private DigestEntry[] CreateDigestEntries(SyncDigestEntryList syncDigestEntries, string resourceKind)
        {
            // Sized to the list count and filled in enumeration order.
            DigestEntry[] entries = new DigestEntry[syncDigestEntries.Count];
            int index = 0;
            foreach (SyncDigestEntry syncDigestEntry in syncDigestEntries)
            {
                entries[index] = CreateDigestEntry(syncDigestEntry, resourceKind);
                index++;
            }
            return entries;
        }

        private DigestEntry CreateDigestEntry(SyncDigestEntry entry, string resourceKind)
        {
            DigestEntry digestEntry = new DigestEntry();
            // Date and Time must both have values; Nullable.Value throws when either is null. The
            // stamp combines the day from Date with the hour, minute and second from Time.
            DateTime date = entry.Date.Value;
            DateTime time = entry.Time.Value;
            digestEntry.EndPoint = entry.Url + resourceKind;
            digestEntry.tick = entry.Tick;
            digestEntry.Stamp = new DateTime(date.Year, date.Month, date.Day, time.Hour, time.Minute, time.Second);
            digestEntry.ConflictPriority = entry.Priority;

            return digestEntry;
        }

        /// <summary>
        /// Matches SyncAResource's signature so it can be passed to Progress.InvokeFromDomain with
        /// the entry as the single argument.
        /// </summary>
        private delegate void InvokeDelegate(object args);
    }
}
