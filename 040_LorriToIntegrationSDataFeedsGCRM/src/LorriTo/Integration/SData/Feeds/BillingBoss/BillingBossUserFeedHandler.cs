/*
 * Registers the user resource with the generic feed handler. It names the collection "users" and
 * the single resource "user", and passes each feed, entry and pager factory to the base class or
 * to FeedAutoPager, with userTypeFeedEntry as the entry type. Overloads that take only a session
 * target session.Uri. Overloads that take an explicit uri post nothing. No local store backs this
 * handler: it has no transformer, its composite model is null, its table id is zero, and local id
 * lookups throw.
 */
using System;
using System.Xml.Serialization;
using System.Runtime.Serialization.Json;

using Sage.Common.Syndication;
using Simply.SData.Utility;
using Sage.Integration.Messaging.Model;
using LorriTo.Integration.SData.Feeds;

namespace LorriTo.Integration.SData.Feeds.BillingBoss
{
    public class BillingBossUserFeedHandler : FeedHandler
    {
        #region constructor
        public BillingBossUserFeedHandler()
            : base()
        { }
        #endregion


        #region properties
        public override string DefaultConcreteResourceKind
        {
            get { return "users"; }
        }

        public override string DefaultConcreteResource
        {
            get { return "user"; }
        }

        /// <summary>
        /// Returning null leaves the base handler with no entry transformer for user entries.
        /// </summary>
        public override IFeedEntryTransformer Transformer
        {
            get { return null; }
        }
        #endregion


        #region methods

        /* ISDataFeedHandler */
        public override IFeedAutoPager CreateFeedAutoPager(ISDataSession session)
        {
            // Pages through the session's own URI, deserializing every page's entries as
            // userTypeFeedEntry.
            return new global::Simply.SData.Utility.FeedAutoPager<userTypeFeedEntry>(session, session.Uri);
        }

        public override IFeed CreateFeedInstance(ISDataSession session, RequestVerb verb, IFeed postFeed)
        {
            return base.CreateFeedInstance<userTypeFeedEntry>(session, session.Uri, verb, postFeed);
        }

        public override IFeedAutoPager CreateFeedAutoPager(ISDataSession session, RequestVerb verb,
            FeedEntry postFeedEntry)
        {
            // Same pager as the plain overload, but it also carries the verb and the entry to send
            // with the request.
            return new global::Simply.SData.Utility.FeedAutoPager<userTypeFeedEntry>(session, session.Uri,
                verb, postFeedEntry);
        }

        public override FeedEntry CreateFeedEntryInstance(ISDataSession session, RequestVerb verb, FeedEntry postFeedEntry)
        {
            // The posted entry and verb go to the base factory unchanged, with session.Uri as the
            // target.
            return base.CreateFeedEntryInstance<userTypeFeedEntry>(session, session.Uri, verb, postFeedEntry);
        }

        public override IFeed CreateFeedInstance(ISDataSession session, string uri, RequestVerb verb)
        {
            // This path sends no feed body, so a null postFeed is passed through.
            IFeed postFeed = null;
            return base.CreateFeedInstance<userTypeFeedEntry>(session, uri, verb, postFeed);
        }

        public override FeedEntry CreateFeedEntryInstance(ISDataSession session, string uri, RequestVerb verb)
        {
            // As with the feed overload, no entry is posted, so postFeedEntry stays null.
            FeedEntry postFeedEntry = null;
            return base.CreateFeedEntryInstance<userTypeFeedEntry>(session, uri, verb, postFeedEntry);
        }
        #endregion


        #region FeedHandler override methods
        /// <summary>
        /// Loads the local resource.
        /// </summary>
        /// <param name="id">The id.</param>
        /// <returns></returns>
        /// <exception cref="System.NotImplementedException"></exception>
        protected override object LoadLocalResource(int id)
        {
            // Local id lookups always throw, so any base path that loads by id fails for users.
            throw new NotImplementedException("BillingBossUserFeedHandler does not have a local resource implementation.");
        }

        /// <summary>
        /// Gets the resource id.
        /// </summary>
        /// <param name="feedEntry">The feed entry.</param>
        /// <returns></returns>
        /// <exception cref="System.NotImplementedException"></exception>
        protected override int GetResourceId(FeedEntry feedEntry)
        {
            // Entries cannot be mapped back to a local id either, for the same reason.
            throw new NotImplementedException("BillingBossUserFeedHandler does not have a local resource implementation.");
        }
        #endregion

        #region FeedHandler : begin protected methods

        /// <summary>
        /// Creates the composite model.
        /// </summary>
        /// <returns></returns>
        protected override SimplyCompositeModel CreateSimplyCompositeModel()
        {
            // No composite model exists because there is no local resource to compose.
            return null;
        }

        /// <summary>
        /// Gets the table id.
        /// </summary>
        /// <returns></returns>
        protected override int GetTableId()
        {
            // Zero stands in as the table id, consistent with the missing local model.
            return 0;
        }
        #endregion
    }
}
