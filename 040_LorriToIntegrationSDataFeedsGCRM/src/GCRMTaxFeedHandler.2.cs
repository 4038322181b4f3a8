/*
 * Maps tax code feed entries to local tax records and back for synchronization. The handler
 * creates feeds, pagers and entries typed as taxCodeTypeFeedEntry. It looks up a local tax id from
 * an entry's type, value and order of precedence, and loads the matching record as an
 * SDataTaxModel. One TaxesTransformer, built in the constructor, turns entries into
 * TaxCompositeModel objects and models back into entries. Throughout, an id of 0 means no local
 * match.
 */
using System;
using Simply.SData.Utility;
using Simply.Domain;
using Simply.Domain.Utility;
using Simply.Domain.Journals;
using Simply.Domain.Journals.APARJournals.ARJournals;
using Sage.Common.Syndication;
using Sage.Integration.Messaging.Model;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic;
using LorriTo.DataAccess.Custom;
using LorriTo.Domain.Entities;

namespace LorriTo.Integration.SData.Feeds.GCRM
{
	/// <summary>
	/// This implementation handles the tax code feed.
	/// </summary>
	/// <threadsafety static="" instance="" />
	public class GCRMTaxFeedHandler : FeedHandler
	{
		#region Fields
		/// <summary>
		/// Created once per handler instance and returned by Transformer on every access.
		/// </summary>
		private TaxesTransformer m_transformer;
		#endregion

        #region Constructors
        public GCRMTaxFeedHandler()
        {
			// Create base document transformer once
			m_transformer = new TaxesTransformer();
        }
        #endregion				

		#region Overriden Properties

		public override string DefaultConcreteResourceKind
		{
			get { return "taxCodes"; }
		}

		///<summary>
		/// Concrete resource name of a feed entry XML type. This is only used as the default
		/// value when Register() method is called with empty resource name
		///</summary>
		public override string DefaultConcreteResource
		{
			get { return "taxCode"; }
		}

		/// <summary>
		/// Provides an implementation of a IFeedEntryTransformer interface
		/// </summary>
		public override IFeedEntryTransformer Transformer
		{
			get { return m_transformer; }
		}
		#endregion

		#region Overriden Methods

		public override IFeedAutoPager CreateFeedAutoPager(ISDataSession session)
		{
			return new FeedAutoPager<
					taxCodeTypeFeedEntry
				>(session, session.Uri);
		}

		public override IFeed CreateFeedInstance(ISDataSession session, RequestVerb verb, IFeed postFeed)
		{
			return base.CreateFeedInstance<taxCodeTypeFeedEntry>(session, session.Uri, verb, postFeed);
		}

		public override IFeedAutoPager CreateFeedAutoPager(ISDataSession session, RequestVerb verb,FeedEntry postFeedEntry)
		{
			return new FeedAutoPager<
				taxCodeTypeFeedEntry
				>(session, session.Uri, verb,postFeedEntry);

		}

		public override FeedEntry CreateFeedEntryInstance(ISDataSession session, RequestVerb verb, FeedEntry postFeedEntry)
		{
			return base.CreateFeedEntryInstance<taxCodeTypeFeedEntry>(session, session.Uri, verb, postFeedEntry);
		}

		public override IFeed CreateFeedInstance(ISDataSession session, string uri, RequestVerb verb)
		{
			return base.CreateFeedInstance<taxCodeTypeFeedEntry>(session, uri, verb, null);
		}

		public override FeedEntry CreateFeedEntryInstance(ISDataSession session,
			string uri, RequestVerb verb)
		{
			return base.CreateFeedEntryInstance<taxCodeTypeFeedEntry>(session, uri, verb, null);
		}

		protected override object LoadLocalResource(int id)
		{
			// 0 is what GetResourceId returns for an unmatched entry, so no load is attempted for
			// it.
			if (id == 0)
				return null;

			SDataTaxModel model = new SDataTaxModel();
			if (!model.LoadSDataTaxRecByID(id))
				return null;
			return model;
		}

		protected override int GetResourceId(FeedEntry feedEntry)
		{
			taxCodeTypeFeedEntry taxFeedEntry = feedEntry as taxCodeTypeFeedEntry;
			// An entry of another feed type, or one without a tax type, cannot be looked up and is
			// treated as unmatched.
			if (taxFeedEntry == null || taxFeedEntry.type == null)
				return 0;

			// -1 is passed as the modifier when the entry has no order of precedence; otherwise
			// the nullable value is cast to short, so a precedence of 2 becomes modifier 2.
			short idModifier = -1;
			if (taxFeedEntry.orderOfPrecedence != null)
				idModifier = (short)taxFeedEntry.orderOfPrecedence;

			int resID = 0;
			// The local id is found by the combination of tax type, value and modifier, not by the
			// entry's key.
			try
			{
				//Get tax Id
				resID = new SDataDataService().GetSDataTaxId(taxFeedEntry.type, (double)taxFeedEntry.value, idModifier);
			}
			catch (Exception dex)
			{
				// Inside an open transaction the exception is rethrown so the surrounding
				// transaction sees the failure; outside one it is handled here and the entry falls
				// back to id 0.
				if (SimplySystem.Instance.TransactionManager.InTransaction)
				{
					throw;
				}
				DomainExceptionHandler.HandleException(dex);
				resID = 0;
			}
			return resID;
		}

		protected override SimplyCompositeModel CreateSimplyCompositeModel()
		{
			return new TaxCompositeModel();
		}

		protected override int GetTableId()
		{
			return 445;
		}
		#endregion

		#region Tax Code Feed Entry Transformer

		private class TaxesTransformer : FeedEntryTransformer
		{
			/// <summary>
			/// Creates an instance of composite model populated with the tax code fields.
			/// </summary>
			/// <param name="entry"></param>
			/// <returns></returns>
			public override SimplyCompositeModel CreateCompositeModel(FeedEntry entry)
			{
				taxCodeTypeFeedEntry feedEntry = entry as taxCodeTypeFeedEntry;
				// An entry without a payload produces no model.
				if (!feedEntry.ContainsPayload)
					return null;

				TaxCompositeModel compositeTaxCode = new TaxCompositeModel();
				// If the model cannot be filled from the entry, null is returned instead of a
				// partly populated model.
				if (!compositeTaxCode.CreateCompositModelFromFeedEntry(feedEntry))
				{
					return null;
				}
				return compositeTaxCode;
			}

			public override FeedEntry CreateFeedEntry(SimplyCompositeModel model)
			{
				// The composite model fills this new entry through a ref parameter, so the model
				// passed in must be a TaxCompositeModel.
				taxCodeTypeFeedEntry newTaxCodeEntry = new taxCodeTypeFeedEntry();
				(model as TaxCompositeModel).CreateFeedEntryFromCompositModel(ref newTaxCodeEntry);
				return newTaxCodeEntry;
			}
		}
		#endregion
	}
}
