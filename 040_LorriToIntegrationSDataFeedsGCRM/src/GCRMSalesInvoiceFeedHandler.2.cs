using System;
using System.Linq;
using System.Text;
using Simply.SData.Utility;
using Sage.Common.Syndication;
using Simply.Domain;
using Simply.Domain.Utility;
using Simply.Domain.Journals;
using Simply.Domain.Journals.DataMapping;
using Simply.Domain.Journals.APARJournals.ARJournals;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic.Collections;
using LorriTo.DataAccess.Custom;
using Sage.Integration.Messaging.Model;
using LorriTo.Domain.Entities;
using LorriTo.Domain.Entities.Collections;

namespace LorriTo.Integration.SData.Feeds.GCRM
{
	/// <summary>
	/// This implementation handles transformation of JournalEntry feeds to sales Invoices
	/// </summary>
	/// <threadsafety static="" instance="" />
	public class GCRMSalesInvoiceFeedHandler : JournalFeedHandler
	{
		#region Fields
		public const string DRAFT = "Draft";
		public const int CNT_INVOICENO_LENGTH = 20;

		private JournalTransformer m_transformer;
		#endregion

		#region Constructors

		public GCRMSalesInvoiceFeedHandler ()
		{
			// Create base document transformer once
			m_transformer = new JournalTransformer();			
			
			//Get the latest tax revision from the Repository cache. 
			//This prevents an unnecessary query to the the repository and should therefore improve the performance.
			m_transformer.TaxRevision = TaxInfoCache.Instance.GetLatestTaxRevision();
		}

		#endregion

		#region Overriden Properties

		public override string DefaultConcreteResourceKind
		{
			get { return "salesInvoices"; }
		}

		///<summary>
		/// Concrete resource name of a feed entry XML type. This is only used as the default value when Register() method is called 
		/// with empty resource name
		///</summary>
		public override string DefaultConcreteResource
		{
			get { return "salesInvoice"; }
		}

		/// <summary>
		/// Provides an implementation of a IFeedEntryTransformer interface
		/// </summary>
		public override IFeedEntryTransformer Transformer
		{
			get { return m_transformer; }
		}
		
		public override bool LinkExisting
		{
			get { return false; }
		}

		#endregion

		#region Overriden Methods

		public override IFeedAutoPager CreateFeedAutoPager(ISDataSession session)
		{
			return new FeedAutoPager<
					salesInvoiceTypeFeedEntry
				>(session, session.Uri);
		}

		/// <summary>
		/// Create an atom feed of sales invoice feed entries.
		/// </summary>
		/// <param name="session">The current session</param>
		/// <param name="verb">The request verb</param>
		/// <param name="postFeed">An existing syndicated feed to be posted</param>
		/// <returns>Feed of sales invoice entries</returns>
		public override IFeed CreateFeedInstance(ISDataSession session, RequestVerb verb, IFeed postFeed)
		{
			return base.CreateFeedInstance<salesInvoiceTypeFeedEntry
					> (session, session.Uri, verb, postFeed);
		}

		public override IFeedAutoPager CreateFeedAutoPager(ISDataSession session, RequestVerb verb, FeedEntry postFeedEntry)
		{
			return new FeedAutoPager<
				salesInvoiceTypeFeedEntry
				>(session, session.Uri, verb, postFeedEntry);
		}

		public override FeedEntry CreateFeedEntryInstance(ISDataSession session, RequestVerb verb, FeedEntry postFeedEntry)
		{
			return base.CreateFeedEntryInstance<salesInvoiceTypeFeedEntry
				>(session, session.Uri, verb, postFeedEntry);
		}

		public override IFeed CreateFeedInstance(ISDataSession session, string uri, RequestVerb verb)
		{
			return base.CreateFeedInstance<salesInvoiceTypeFeedEntry>(session, uri, verb, null);
		}

		public override FeedEntry CreateFeedEntryInstance(ISDataSession session, string uri, RequestVerb verb)
		{
			return base.CreateFeedEntryInstance<salesInvoiceTypeFeedEntry>(session, uri, verb, null);
		}

		public override bool SkipSync(FeedEntry feedEntry)
		{
			salesInvoiceTypeFeedEntry invoiceFeedEntry = feedEntry as salesInvoiceTypeFeedEntry;
			//check if lines are posted, otherwise SKIP invoice
			bool skip = (invoiceFeedEntry.salesInvoiceLines == null || invoiceFeedEntry.salesInvoiceLines.Length == 0 || invoiceFeedEntry.salesInvoiceLines[0] == null);
			//check if the invoice is Draft
			skip = skip || !string.IsNullOrEmpty(invoiceFeedEntry.status) && string.Compare(invoiceFeedEntry.status, DRAFT, true) == 0;
			
			return skip;
		}

		protected override ModelDataMapper CreateModelDataMapper()
		{
			return new SalesModelDataMapper(new SalesDataContainer());
		}

		protected override JournalModel GetJournalModel(int resourceId)
		{
			//Get the latest tax revision from the Repository cache. 
			//This prevents an unnecessary query to the the repository and should therefore improve the performance.
			m_transformer.TaxRevision = TaxInfoCache.Instance.GetLatestTaxRevision();
			
			ITRec itrec = new ITRec(resourceId);
			//Load ITRec record
			if (!itrec.Load() || itrec.Reversed)
				return null;

			SalesModel model = new SalesModel();
			//Load model
			if (!model.InvoiceUtility.LoadLookupJournal(resourceId, false, false))
			{
				model.UnregisterEvents();
				return null;
			}

			m_transformer.TaxRevision = model.InvoiceUtility.TaxRevision;

			return model;
		}

		protected override int GetResourceId(FeedEntry feedEntry)
		{
			salesInvoiceTypeFeedEntrySchema invoiceFeedEntry = feedEntry as salesInvoiceTypeFeedEntrySchema;
			//Get trading A/c id
			GCRMTradingAccountFeedHandler tradingAccountFeedHandler = new GCRMTradingAccountFeedHandler();
			TradingAccountCompositeModel tradingAccount = (TradingAccountCompositeModel)tradingAccountFeedHandler.FindLocalResourceByUUID(invoiceFeedEntry.tradingAccount);
			if (tradingAccount == null)
			{
				string invRef = "";
				if (!string.IsNullOrEmpty(invoiceFeedEntry.reference2))
				{
					invRef = invoiceFeedEntry.reference2.Substring(0, Math.Min(invoiceFeedEntry.reference2.Length, CNT_INVOICENO_LENGTH));
				}
				//Get sync type name.
				string type = SimplyLanguage.Instance.GetString("NET_BBIntegration", "SYNC_TYPE_CUSTOMER");
				//Raise error
				string errorMessage = string.Format(SimplyLanguage.Instance.GetString("NET_BBIntegration", "NOT_FOUND_DETAIL"), type);
				throw new SDataDependencyNotFoundException(invRef, errorMessage, SDataSyncInfo.SDataType.Invoice);
			}

			int resID = 0;
			try
			{
				//Get ITRec Id
				resID = new SDataDataService().GetInvoiceIdFromNameAndInvoiceNumber(tradingAccount.Model.Ledger.ID, invoiceFeedEntry.Key);
			}
			catch (Exception dex)
			{
				if (SimplySystem.Instance.TransactionManager.InTransaction)
				{
					throw;
				}
				DomainExceptionHandler.HandleException(dex);
			}
			return resID;
		}

		protected override SimplyCompositeModel CreateSimplyCompositeModel()
		{
			return new SalesInvoiceCompositeModel();
		}

		protected override int GetTableId()
		{
			return 150;
		}
		#endregion

		#region Sales Invoice Feed Entry Transformer

		private class JournalTransformer : FeedEntryTransformer
		{
			/// <summary>
			/// Accessor for the Tax revision property.
			/// </summary>
			public int TaxRevision { get; set; }

			/// <summary>
			/// Creates an instance of composite model populated with the fields from the custom journal entry.
			/// </summary>
			/// <param name="entry"></param>
			/// <returns></returns>
			public override SimplyCompositeModel CreateCompositeModel(FeedEntry entry)
			{
				salesInvoiceTypeFeedEntry journalEntry = entry as salesInvoiceTypeFeedEntry;
				if (!journalEntry.ContainsPayload)
					return null;

				SalesInvoiceCompositeModel compositeJournal = CreateSalesInvoiceCompositeModel(journalEntry);
				compositeJournal.TaxRevision = TaxRevision;
				if (!compositeJournal.CreateCompositModelFromFeedEntry(journalEntry))
				{
					//this increments the count of number of sync records read per resource for the purpose of logging messages
					SDataLogger.Instance.AddCount(compositeJournal.GetRecordType(), false);
					return null;
				}
				return compositeJournal;
			}

			public override FeedEntry CreateFeedEntry(SimplyCompositeModel model)
			{
				salesInvoiceTypeFeedEntry newJournalEntry = new salesInvoiceTypeFeedEntry();
				(model as SalesInvoiceCompositeModel).CreateFeedEntryFromCompositModel(ref newJournalEntry);
				return newJournalEntry;
			}

			public SalesInvoiceCompositeModel CreateSalesInvoiceCompositeModel(salesInvoiceTypeFeedEntry salesInvoice)
			{
				return new SalesInvoiceCompositeModel();

			}
		}
		#endregion
	}
}
