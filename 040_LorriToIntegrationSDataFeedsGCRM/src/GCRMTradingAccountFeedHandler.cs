/*
 * Serves trading accounts over SData as a plain feed, converting between
 * tradingAccountTypeFeedEntry and TradingAccountCompositeModel through a private transformer. The
 * receipts and sales-invoice handlers create instances of this handler and call
 * FindLocalResourceByUUID on it to resolve an entry's customer. They then use that customer's
 * ledger id in their own lookups. Resource ids come from the base class's two-argument
 * GetResourceId.
 */
using System;
using LorriTo.Integration.Utility;
using Sage.Common.Syndication;
using Sage.Integration.Messaging.Model;
using LorriTo.Domain.Entities;
using Simply.SData.Utility;
using Simply.Domain.Ledgers;
using Simply.Domain.Currencies;
using Simply.Domain.SalesTax;
using Simply.Domain.Utility;
using Simply.Domain.Journals.APARJournals;
using LorriTo.DataAccess.Custom;
namespace LorriTo.Integration.SData.Feeds.GCRM
{
    public class GCRMTradingAccountFeedHandler : FeedHandler
    {
        /// <summary>
        /// Created in the constructor; Transformer returns it for each conversion.
        /// </summary>
        TradingAccountTransformer m_transformer;
        public GCRMTradingAccountFeedHandler()
        {
            m_transformer = new TradingAccountTransformer();
        }

        #region FeedHandler Members
        public override string DefaultConcreteResourceKind
        {
            get { return "tradingAccounts"; }
        }

        public override string DefaultConcreteResource
        {
            get { return "tradingAccount"; }
        }

        public override IFeedEntryTransformer Transformer
        {
            get { return m_transformer; }
        }

        public override bool LinkExisting
        {
            get { return false; }
        }

        /// <summary>
        /// The factory overloads bind the generic base helpers to tradingAccountTypeFeedEntry;
        /// without a uri, the session Uri is used.
        /// </summary>
        public override IFeed CreateFeedInstance(ISDataSession session, RequestVerb verb, IFeed postFeed)
        {
            return CreateFeedInstance<tradingAccountTypeFeedEntry>(session, session.Uri, verb, postFeed);
        }

        public override IFeed CreateFeedInstance(ISDataSession session, string uri, RequestVerb verb)
        {
            return CreateFeedInstance<tradingAccountTypeFeedEntry>(session, uri, verb, null);
        }

        public override FeedEntry CreateFeedEntryInstance(ISDataSession session, string uri, RequestVerb verb)
        {
            return CreateFeedEntryInstance<tradingAccountTypeFeedEntry>(session, uri, verb, null);
        }

        public override IFeedAutoPager CreateFeedAutoPager(ISDataSession session)
        {
           return new FeedAutoPager<tradingAccountTypeFeedEntry>(session, session.Uri);
        }

        /// <summary>
        /// No trading account entry is skipped.
        /// </summary>
        public override bool SkipSync(FeedEntry feedEntry)
        {
            return false;
        }

        protected override SimplyCompositeModel CreateSimplyCompositeModel()
        {
            return new TradingAccountCompositeModel();
        }

        /// <summary>
        /// Delegates to the two-argument overload, passing true.
        /// </summary>
        protected override int GetResourceId(FeedEntry feedEntry)
        {
            return this.GetResourceId(feedEntry, true);
        }

        protected override ModelDataMapper CreateModelDataMapper()
        {
            return new TradingAccountModelDataMapper(new TradingAccountDataContainer());
        }
        #endregion

        /// <summary>
        /// Converts between trading account feed entries and TradingAccountCompositeModel in both
        /// directions.
        /// </summary>
        private class TradingAccountTransformer : FeedEntryTransformer
        {
            #region FeedEntryTransformer Members
            public override SimplyCompositeModel CreateCompositeModel(FeedEntry entry)
            {
                tradingAccountTypeFeedEntry item = entry as tradingAccountTypeFeedEntry;
                // An entry without a payload yields null. If filling the model fails, a failed
                // count is added for its record type and null is returned.
                if (!item.ContainsPayload)
                    return null;
                TradingAccountCompositeModel account = CreateTradingAccountCompositeModel(item);
                if (account.CreateCompositModelFromFeedEntry(item))
                    return account;

                SDataLogger.Instance.AddCount(account.GetRecordType(), false);
                return null;
            }

            public override FeedEntry CreateFeedEntry(SimplyCompositeModel model)
            {
                // The model is expected to be a TradingAccountCompositeModel; the new entry is
                // filled through the ref argument and then returned.
                TradingAccountCompositeModel client = model as TradingAccountCompositeModel;
                tradingAccountTypeFeedEntry tradingAccount = new tradingAccountTypeFeedEntry();
                client.CreateFeedEntryFromCompositModel(ref tradingAccount);
                return tradingAccount;
            }

            /// <summary>
            /// Always returns a new empty model; the entry argument is not read.
            /// </summary>
            public TradingAccountCompositeModel CreateTradingAccountCompositeModel(tradingAccountTypeFeedEntry tradingAccount)
            {
                return new TradingAccountCompositeModel();
            }
            #endregion
        }
    }
}
