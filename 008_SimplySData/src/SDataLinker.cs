/*
 * Reconciles one SData resource feed with local records so that each remote entry and its matching
 * local resource share a UUID. DoTask pages through the feed, caches the live entries by UUID,
 * then calls LinkAResource for each one. LinkAResource branches on whether the entry already
 * carries a UUID and whether a local match is found by UUID or by unique key. Depending on the
 * case, it saves SDataUUID records locally and posts or puts the link back to the server through
 * CreateOrUpdateUuid. Session.UriQuery is set before each feed request and reset to an empty
 * string afterwards.
 */
using System;
using System.Collections.Generic;
using Sage.Common.Syndication;
using LorriTo.Integration.SData.Feeds;
using LorriTo.DataTypes;
using Simply.SData.Utility;
using Simply.Domain.Utility;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic;
using LorriTo.Domain.Entities;
using Sage.Integration.Messaging.Model;
using CyveVo.DataAccess.EntityFilters;
using Sage.DALRONO.RALNONO.Framework.Common;
using LorriTo.Integration.SData.Feeds.GCRM;
using LorriTo.Domain.Entities.Collections;

namespace Simply.SData
{
    public class SDataLinker : SDataWorkerTask
    {
        /// <summary>
        /// UUIDs of the live entries in the current feed. IsLocalResourceLinked uses them to tell
        /// whether a local UUID is already claimed by a remote entry; a later entry with the same
        /// UUID replaces an earlier one.
        /// </summary>
        Dictionary<Guid, FeedEntry> m_linkFeedEntries = 
            new Dictionary<Guid,FeedEntry>();
        /// <summary>
        /// The count reported by the server, which can include deleted entries that are filtered
        /// out below; it is also the denominator for progress.
        /// </summary>
        int m_totalEntries = 0;
        List<FeedEntry> m_allFeedEntries = new List<FeedEntry>();
        /// <summary>
        /// Deleted entries from the $linked feed, keyed by UUID; this stays null until
        /// GetLinkedDeletedFeedEntry first needs it and is then loaded once per linker.
        /// </summary>
        Dictionary<Guid, FeedEntry> m_deletedEntries;

        public SDataLinker(AbstractResourceKind abstractResource, SDataSession session)
            : base(abstractResource, session)
        {
        }

        public int TotalEntries
        {
            get { return m_totalEntries; }
        }

        internal override void DoTask(LorriTo.Common.Interfaces.IProgress progress, int taskIndex)
        {
            // This call must come first: it stores the progress object that Progress returns and
            // throws SDataAbortException if the run was aborted.
            base.DoTask(progress, taskIndex);
            //
            // Get the summary of all possible links
            IFeedHandler feedHandler = Session.ResourceManager.CreateFeedHandler(AbstractResource);
            // The query is set only while the pager is created and is then cleared, because the
            // same session is used for the later link requests.
            Session.UriQuery = feedHandler.ConcreteResourceKind;
            IFeedAutoPager feedAutoPager = feedHandler.CreateFeedAutoPager(Session);
            Session.UriQuery = "";
            if (feedAutoPager == null)
            {
                // Returning here skips the final progress report of 1000.
                return;
            }
            m_totalEntries = feedAutoPager.TotalCount;

            if (m_totalEntries > 0)
            {
                // New collections are built on each run, so entries from an earlier DoTask call do
                // not carry over into IsLocalResourceLinked.
                m_linkFeedEntries = new Dictionary<Guid, FeedEntry>();
                m_allFeedEntries = new List<FeedEntry>();
                foreach (FeedEntry feedEntry in feedAutoPager)
                {
                    if (feedEntry == null || feedEntry.IsDeleted)
                    {
                        continue;
                    }
                    // The whole feed is gathered before any linking starts, so m_linkFeedEntries
                    // holds every UUID before the first IsLocalResourceLinked check.
                    m_allFeedEntries.Add(feedEntry);
                    if (feedEntry.UUID != Guid.Empty)
                    {
                        m_linkFeedEntries[feedEntry.UUID] = feedEntry;
                    }
                }
                feedAutoPager = null; // Release some memory

                //
                // Now loop through all of the create the Links Table as appropriate
                int count = 0;
                foreach (FeedEntry feedEntry in m_allFeedEntries)
                {
                    // Progress is reported in thousandths of the server total; for example, entry
                    // 250 of 1000 reports 250. Because deleted entries were dropped, the loop may
                    // stop below 1000 until the final report.
                    Progress.SetProgress(taskIndex, count * 1000 / m_totalEntries);
                    if (feedEntry != null && !feedHandler.SkipSync(feedEntry))
                    {
                        try
                        {
                            LinkAResource(feedEntry, feedHandler);
                        }
                        catch (SDataDependencyNotFoundException ex)
                        {
                            // A missing dependency is logged as an error and counted as a failure
                            // for its type, and the loop moves on to the next entry; other
                            // exception types, apart from NullReferenceException, propagate and
                            // end the task.
                            SDataLogger.Instance.AddError(ex.Customer, ex.Message, ex.Type); 
                            SDataLogger.Instance.AddCount(ex.Type, false);
                        }
                        catch (NullReferenceException)
                        {
                        }
                    }
                    count++;
                }
            }
            Progress.SetProgress(taskIndex, 1000);
        }

        /// <summary>
        /// Loads the deleted link entries once, keeping the first entry seen for each UUID, then
        /// returns the entry for guid or null. The finally block clears UriQuery even when paging
        /// fails.
        /// </summary>
        private FeedEntry GetLinkedDeletedFeedEntry(Guid guid)
        {
            if (m_deletedEntries == null)
            {
                try
                {
                    //
                    // Get all the Deleted Links Feed Entries
                    m_deletedEntries = new Dictionary<Guid, FeedEntry>();
                    IFeedHandler feedHandler = Session.ResourceManager.CreateFeedHandler(AbstractResource);
                    Session.UriQuery = String.Concat(feedHandler.ConcreteResourceKind, "/$linked");
                    IFeedAutoPager feedAutoPager = feedHandler.CreateFeedAutoPager(Session);
                    // Populate our deleted entries
                    foreach (FeedEntry feedEntry in feedAutoPager)
                    {
                        if (feedEntry.IsDeleted && !m_deletedEntries.ContainsKey(feedEntry.UUID))
                        {
                            m_deletedEntries.Add(feedEntry.UUID, feedEntry);
                        }
                    }
                }
                finally
                {
                    Session.UriQuery = "";
                }
            }
            if (m_deletedEntries.ContainsKey(guid))
            {
                return m_deletedEntries[guid];
            }
            return null;
        }

        /// <summary>
        /// An entry with a UUID and a local match is aligned to the local preferred UUID; if the
        /// local record has no data, its UUID records are moved to the resource found by unique
        /// key. An entry with a UUID but no local match is relinked through
        /// LinkResourceUsingFeedEntryUUID. An entry without a UUID is linked to a unique-key match
        /// when LinkExisting allows; with no match, CreateUUID gives it a fresh UUID.
        /// </summary>
        private void LinkAResource(FeedEntry feedEntry, IFeedHandler feedHandler)
        {
            ICanHasUUID localResource = null;
            if (feedEntry.UUID != Guid.Empty)
            {
                // This is an already linked FeedEntry
                localResource = feedHandler.FindLocalResourceByUUID(feedEntry);
                if (localResource != null)
                {
                    //
                    // The FeedEntry Guid and the localResource Guid are not the same, something is out of sync
                    if (feedEntry.UUID != localResource.PreferredUuid())
                    {
                        // feedEntry.UUID is non-empty here, so CreateOrUpdateUuid issues a PUT
                        // that replaces the server's UUID with the local preferred one.
                        CreateOrUpdateUuid(feedEntry, localResource.PreferredUuid());
                    }

                    // need to see if the Id of the local resource matches the Id that is attached to this Guid
                    // this can happen if the DB was saved as an older version and PI 14433 not yet run
                    if ((localResource as SimplyCompositeModel).Data == null)
                    {
                        ICanHasUUID existingResource = feedHandler.FindLocalResourceByUnique(feedEntry);
                        if (existingResource != null)
                        {
                            // All UUID records of the data-less resource are moved to
                            // existingResource in one transaction, and the method then stops
                            // without any further linking.
                            SimplySystem.Instance.TransactionManager.DoTransaction(delegate()
                            {
                                SDataUUIDList oldUuids = new SDataUUIDList();
                                oldUuids.Load(new SDataUuidByForeignIdFilter(localResource.TableId, localResource.Id, true));
                                foreach (SDataUUID uuid in oldUuids)
                                {
                                    uuid.ForeignId = existingResource.Id;
                                    uuid.Save();
                                }
                            });
                            return;
                        }
                    }
                }
                else // Local resource that the FeedEntry Guid was linked to has disappeared, build new link
                {
                    LinkResourceUsingFeedEntryUUID(feedEntry, feedHandler);
                    return;
                }
            }
            else // Unlinked FeedEntry, So now this must Link or Create the FeedEntry's Guid
            {
                localResource = feedHandler.FindLocalResourceByUnique(feedEntry);
                if (localResource != null)
                {
                    if (feedHandler.LinkExisting)
                    {
                        // if localResource has Guid, is already linked,
                        // Detect previous link to a deleted entity
                        LinkResourceUsingFeedEntryKey(feedEntry, localResource);
                    }
                }
                else // localResource was not found, create a link
                {
                    CreateUUID(feedEntry);
                }
            }
        }

        /// <summary>
        /// Handles an entry whose UUID no longer matches a local resource. If a unique-key match
        /// has UUIDs and LinkExisting is set, the old UUIDs lose their preferred flag and the
        /// feed's UUID is saved as a new record, but only when no entry in this feed claims those
        /// old UUIDs. If LinkExisting is off or the match has no UUIDs, the feed's UUID is simply
        /// added. With no match at all, CreateUUID stores the feed's UUID unchanged.
        /// </summary>
        private void LinkResourceUsingFeedEntryUUID(FeedEntry feedEntry, IFeedHandler feedHandler)
        {
            ICanHasUUID localResource = feedHandler.FindLocalResourceByUnique(feedEntry);
            {
                
                if (localResource != null)
                {
                    if (feedHandler.LinkExisting &&
                        localResource.HasUUID())
                    {
                        if (!IsLocalResourceLinked(localResource))
                        {
                            SimplySystem.Instance.TransactionManager.DoTransaction(delegate()
                            {
                                SDataUUIDList oldUuids = new SDataUUIDList();
                                oldUuids.Load(new SDataUuidByForeignIdFilter(localResource.TableId, localResource.Id, true));
                                foreach (SDataUUID uuid in oldUuids)
                                {
                                    uuid.IsPreferred = false;
                                    uuid.Save();
                                }
                                SDataUUID newUUID = new SDataUUID(localResource, feedEntry.UUID);
                                newUUID.MetaData = "1";
                                newUUID.Save();
                                // This return only ends the transaction delegate.
                                return;
                            });
                        }
                    }
                    else
                    {
                        SDataUUID newUUID = new SDataUUID(localResource, feedEntry.UUID);
                        newUUID.MetaData = "1";
                        newUUID.Save();
                        return;
                    }
                }
                else
                {
                    CreateUUID(feedEntry);
                }
            }
        }

        /// <summary>
        /// Saves a preferred UUID record against the resource's sync digest table. An entry without
        /// a UUID gets a new Guid, which is then posted to the server; an entry that already has a
        /// UUID, as when called from LinkResourceUsingFeedEntryUUID, keeps it and no server call is
        /// made.
        /// </summary>
        private void CreateUUID(FeedEntry feedEntry)
        {
            SDataUUID newUUID = new SDataUUID();
            // generate new UUID if FeedEntry doesn't have one assigned
            // this can happen for resources that don't have a UUID as part of its syndication entry
            bool generateNewUUID = (feedEntry.UUID == Guid.Empty);
            newUUID.Guid = generateNewUUID ? Guid.NewGuid().ToString() : feedEntry.UUID.ToString();
            newUUID.Table = SyncUtil.CreateSyncUtil(AbstractResource).SyncDigestTableId;
            newUUID.MetaData = "1";
            newUUID.IsPreferred = true;
            newUUID.Save();
            // if new UUID was generated, update the syndication entry as well
            if (generateNewUUID)
            {
                CreateOrUpdateUuid(feedEntry, new Guid(newUUID.Guid));
            }
        }

        /// <summary>
        /// Returns true when any UUID of the local resource matches a live entry UUID collected by
        /// DoTask, meaning a remote entry already owns this resource.
        /// </summary>
        private bool IsLocalResourceLinked(ICanHasUUID localResource)
        {
            foreach (SDataUUID uuid in localResource.UUIDs())
            {
                if (m_linkFeedEntries.ContainsKey(new Guid(uuid.Guid)))
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Called only for entries without a UUID. If the resource's UUIDs are already claimed in
        /// this feed, nothing is linked. If its preferred UUID belongs to a deleted server link, a
        /// new preferred UUID is created first so the deleted link is not reused, and the preferred
        /// UUID is then posted. A resource with no UUID gets a new one, which is saved and posted
        /// inside one transaction.
        /// </summary>
        private void LinkResourceUsingFeedEntryKey(FeedEntry feedEntry, ICanHasUUID localResource)
        {
            if (localResource.HasUUID())
            {
                if (IsLocalResourceLinked(localResource))
                {
                    return; // The local resource is already linked.
                }
                FeedEntry deletedLinkFeedEntry = GetLinkedDeletedFeedEntry(localResource.PreferredUuid());
                if (deletedLinkFeedEntry != null)
                {
                    localResource.CreateNewPreferredUuid();
                }
                CreateOrUpdateUuid(feedEntry, localResource.PreferredUuid());
                return;
            }
            SimplySystem.Instance.TransactionManager.DoTransaction(delegate()
            {
                SDataUUID uuid = new SDataUUID(localResource, Guid.NewGuid());
                uuid.MetaData = "1";
                uuid.Save();
                CreateOrUpdateUuid(feedEntry, new Guid(uuid.Guid));
            });
        }

        /// <summary>
        /// Writes uuid into the entry and sends it to the $linked feed: an entry that had no UUID
        /// is POSTed to create the link, and an entry that had one is PUT to a URL built from the
        /// new uuid, so kind K gives K/$linked/&lt;uuid&gt;.
        /// </summary>
        private void CreateOrUpdateUuid(FeedEntry feedEntry, Guid uuid)
        {
            IFeedHandler feedHandler = Session.ResourceManager.CreateFeedHandler(AbstractResource);
            if (feedEntry.UUID == Guid.Empty)
            {
                feedEntry.UUID = uuid;
                Session.UriQuery = String.Concat(feedHandler.ConcreteResourceKind, "/$linked");
                feedHandler.CreateFeedEntryInstance(Session, RequestVerb.Post, feedEntry);
                    // Creates a Source Link
            }
            else
            {
                feedEntry.UUID = uuid;
                Session.UriQuery = String.Concat(feedHandler.ConcreteResourceKind, "/$linked/", feedEntry.UUID.ToString());
                feedHandler.CreateFeedEntryInstance(Session, RequestVerb.Put, feedEntry);
            }
            Session.UriQuery = "";
        }
    }
}
