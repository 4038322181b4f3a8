using System;
using System.Linq;
using Simply.SData.Utility;
using Simply.Domain;
using Simply.Domain.Utility;
using Simply.Domain.Journals;
using Simply.Domain.Ledgers.CustomerLedger;
using Sage.Common.Syndication;
using Sage.Integration.Messaging.Model;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic.Collections;
using LorriTo.Domain.Entities;


namespace LorriTo.Integration.SData.Feeds.GCRM
{
	public class GCRMTradingAccountFeedHandler : APARLedgerFeedHandler
	{
		#region Fields
		private TradingAccountTransformer m_transformer;
		#endregion

		#region Constructors

		public GCRMTradingAccountFeedHandler ()
		{
			// Create base document transformer once
			m_transformer = new TradingAccountTransformer();
		}
		#endregion

		#region Overriden Properties

		public override string DefaultConcreteResourceKind
		{
			get { return "tradingAccounts"; }
		}

		///<summary>
		/// Concrete resource name of a feed entry XML type. This is only used as the default
		/// value when Register() method is called with empty resource name
		///</summary>
		public override string DefaultConcreteResource
		{
			get { return "tradingAccount"; }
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
					tradingAccountTypeFeedEntry
				>(session, session.Uri + "?select=name,customerSupplierFlag");
		}

        public override IFeedAutoPager CreateFeedAutoPager(ISDataSession session, RequestVerb verb, FeedEntry postFeedEntry)
        {
            return new FeedAutoPager<
                tradingAccountTypeFeedEntry
                >(session, session.Uri, verb, postFeedEntry);

        }
	    
        public override IFeed CreateFeedInstance(ISDataSession session, RequestVerb verb, IFeed postFeed)
        {
            return base.CreateFeedInstance<tradingAccountTypeFeedEntry>(session, session.Uri, verb, postFeed);
        }

		public override FeedEntry CreateFeedEntryInstance(ISDataSession session, RequestVerb verb, FeedEntry postFeedEntry)
		{
			return base.CreateFeedEntryInstance<tradingAccountTypeFeedEntry>(session, session.Uri, verb, postFeedEntry);
		}	

		public override IFeed CreateFeedInstance(ISDataSession session, string uri, RequestVerb verb)
		{
			return base.CreateFeedInstance<tradingAccountTypeFeedEntry>(session, uri, verb, null);
		}

		public override FeedEntry CreateFeedEntryInstance(ISDataSession session, string uri, RequestVerb verb)
		{
			return base.CreateFeedEntryInstance<tradingAccountTypeFeedEntry>(session, uri, verb, null);
		}

		protected override object LoadLocalResource(int id)
		{
			//Load the customer ledger by its Id
			if (id == 0)
				return null;

			CustomerLedgerModel model = new CustomerLedgerModel();
			if (!model.LoadLedgerRecByID(id))
				return null;
			return model;
		}

		
		protected override int GetResourceId(FeedEntry feedEntry)
		{
			tradingAccountTypeFeedEntrySchema tradingAccount = feedEntry as tradingAccountTypeFeedEntrySchema;
			int idx = 0;
			if (!CustomerListRecMgr.Instance.FindNdxByName(tradingAccount.name, ref idx))
				return 0;

			return CustomerListRecMgr.Instance.GetIdByNdx(idx);
		}

		protected override SimplyCompositeModel CreateSimplyCompositeModel()
		{
			return new CustomerCompositeModel();
		}

		protected override int GetTableId()
		{
			return 50;
		}
        #endregion

		#region Trading Account Entry Transformer

		private class TradingAccountTransformer : FeedEntryTransformer
		{
			/// <summary>
			/// Creates an instance of composite model populated with the fields from the custom Trading account entry.
			/// </summary>
			/// <param name="entry"></param>
			/// <returns></returns>
			public override SimplyCompositeModel CreateCompositeModel(FeedEntry entry)
			{
				tradingAccountTypeFeedEntry feedEntry = entry as tradingAccountTypeFeedEntry;
				if (!feedEntry.ContainsPayload)
				    return null;

				//Create the appropriate composite customer ledger here
				TradingAccountCompositeModel compositeTradingAccount = CreateTradingAccountCompositeModel(feedEntry);
				if (compositeTradingAccount == null)
					return null;
				if (!compositeTradingAccount.CreateCompositModelFromFeedEntry(feedEntry))
				{
                    //this increments the count of number of sync records read per resource for the purpose of logging messages
                    SDataLogger.Instance.AddCount(compositeTradingAccount.GetRecordType(), false);
					return null;
				}
				return compositeTradingAccount;
			}

			/// <summary>
			/// Transform the specified composite ledger to the trading account feed entry.
			/// </summary>
			/// <param name="model"></param>
			/// <returns></returns>
			public override FeedEntry CreateFeedEntry(SimplyCompositeModel model)
			{
				tradingAccountTypeFeedEntry newTradingAccountEntry = new tradingAccountTypeFeedEntry();
				(model as TradingAccountCompositeModel).CreateFeedEntryFromCompositModel(ref newTradingAccountEntry);
				return newTradingAccountEntry;
			}

			public TradingAccountCompositeModel CreateTradingAccountCompositeModel(tradingAccountTypeFeedEntry tradingAccount)
			{
				//Create the appropriate composite model here
				string type = tradingAccount.customerSupplierFlag;
				if(String.IsNullOrEmpty(type) || type.ToLower().Contains("customer"))
					return new CustomerCompositeModel();
                return null;
			}
		}
		#endregion
	}
}
