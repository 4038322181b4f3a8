/*
 * Serves tax classes over SData, converting between taxClassTypeFeedEntry and TaxModelComposite
 * through TaxModelTransformer. Unlike the journal feeds, it takes the resource id straight from
 * the entry key through TaxCodeModel.DecodeTaxCodeModelID, with no database lookup. When a local
 * entry is initialised, the tax code's first option, if there is one, is given local resource
 * references.
 */
using System;
using LorriTo.Integration.Utility;
using Sage.Common.Syndication;
using Sage.Integration.Messaging.Model;
using LorriTo.Domain.Entities;
using Simply.SData.Utility;
using Simply.Domain.Ledgers;
using Simply.Domain.Journals;
using Simply.Domain.Journals.DataMapping;
using Simply.Domain.Utility;
using Simply.Domain.SalesTax;
namespace LorriTo.Integration.SData.Feeds.GCRM
{
    public class GCRMTaxFeedHandler : FeedHandler
    {
        /// <summary>
        /// Created in the constructor; Transformer returns it for every conversion.
        /// </summary>
        private TaxModelTransformer m_transformer;
        public GCRMTaxFeedHandler()
        {
            m_transformer = new TaxModelTransformer();
        }

        public override string DefaultConcreteResourceKind
        {
			get { return "taxClasses"; }
        }
        
        public override string DefaultConcreteResource
        {
			get { return "taxClass"; }
        }
        
        public override IFeedEntryTransformer Transformer
        {
            get { return m_transformer; }
        }

        /// <summary>
        /// Each factory overload binds the generic base helpers to taxClassTypeFeedEntry and uses
        /// the session Uri when no uri is passed.
        /// </summary>
        public override IFeed CreateFeedInstance(ISDataSession session, RequestVerb verb, IFeed postFeed)
        {
            return CreateFeedInstance<taxClassTypeFeedEntry>(session, session.Uri, verb, postFeed);
        }

        public override FeedEntry CreateFeedEntryInstance(ISDataSession session, RequestVerb verb, FeedEntry postFeedEntry)
        {
            return CreateFeedEntryInstance<taxClassTypeFeedEntry>(session, session.Uri, verb, postFeedEntry);
        }

        public override IFeed CreateFeedInstance(ISDataSession session, string uri, RequestVerb verb)
        {
            return CreateFeedInstance<taxClassTypeFeedEntry>(session, uri, verb, null);
        }

        public override FeedEntry CreateFeedEntryInstance(ISDataSession session, string uri, RequestVerb verb)
        {
            return CreateFeedEntryInstance<taxClassTypeFeedEntry>(session, uri, verb, null);
        }

        public override IFeedAutoPager CreateFeedAutoPager(ISDataSession session)
        {
            return new FeedAutoPager<taxClassTypeFeedEntry>(session, session.Uri);
        }

        /// <summary>
        /// No tax class entry is skipped.
        /// </summary>
        public override bool SkipSync(FeedEntry feedEntry)
        {
            return false;
        }

        protected override SimplyCompositeModel CreateSimplyCompositeModel()
        {
            return new TaxModelComposite();
        }

        protected override ModelDataMapper CreateModelDataMapper()
        {
            return new TaxClassModelDataMapper(new TaxDataContainer());
        }

        /// <summary>
        /// The key must be in a form that DecodeTaxCodeModelID accepts, because the id is derived
        /// from it alone.
        /// </summary>
        protected override int GetResourceId(FeedEntry feedEntry)
        {
            taxClassTypeFeedEntry taxEntry = feedEntry as taxClassTypeFeedEntry;
            return TaxCodeModel.DecodeTaxCodeModelID(taxEntry.Key);
        }
        
        /// <summary>
        /// Loads the tax composite from the cache by the entry key. Only when the composite exists
        /// and its tax code has at least one option does it wrap option 0 in a
        /// TaxOptionCompositeModel and create that option's local resource references, passing
        /// false. A missing composite or a code with no options makes the method do nothing, and
        /// options after the first are never processed.
        /// </summary>
        protected override void InitializeLocalFeedEntry(FeedEntry localEntry)
        {
            taxClassTypeFeedEntry taxEntry = localEntry as taxClassTypeFeedEntry;
            // Just try to get the first TaxOptionCompositeModel for the tax code
            TaxModelCompositeCacheAccess access = new TaxModelCompositeCacheAccess();
            TaxModelComposite taxComposite = (TaxModelComposite)access.Load(taxEntry.Key);
            // OptionCount is cast to int before the comparison, so GetTaxOption(0) is reached only
            // with a positive count.
            if (taxComposite != null && (int)taxComposite.TaxModel.TaxCode.OptionCount > 0)
            {
                TaxOptionCompositeModel option = new TaxOptionCompositeModel(taxComposite.TaxModel.TaxCode.GetTaxOption(0));
            
                CreateLocalResourceReferences(option, false);
            }
        }
    }
}
