/*
 * Serves sales invoices over SData as a journal feed, converting between salesInvoiceTypeFeedEntry
 * and SalesInvoiceCompositeModel through a private transformer. GetResourceId requires the
 * invoice's trading account to exist locally, which it checks through
 * GCRMTradingAccountFeedHandler. It then queries the ARHouse table by that account's ledger and
 * the entry's transaction id. GetJournalModel loads the resulting id as an
 * ARInvoiceCreditNoteModel. The receipts handler calls FindLocalResourceByUUID on this handler to
 * check a receipt's originating invoice.
 */
using System;
using System.Text;
using LorriTo.Integration.Utility;
using Sage.Common.Syndication;
using Sage.Integration.Messaging.Model;
using LorriTo.Domain.Entities;
using Simply.SData.Utility;
using Simply.Domain.Ledgers;
using Simply.Domain.Journals;
using Simply.Domain.Journals.DataMapping;
using Simply.Domain.Utility;
using Simply.Domain.Journals.APARJournals.APARSupport;
using Simply.Domain.Journals.APARJournals.AROrderJournals;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic.Sql;
using System.Data;
namespace LorriTo.Integration.SData.Feeds.GCRM
{
    public class GCRMSalesInvoiceFeedHandler : JournalFeedHandler
    {
        /// <summary>
        /// Created in the constructor; Transformer returns it for every conversion.
        /// </summary>
        private JournalTransformer m_transformer;
        public GCRMSalesInvoiceFeedHandler()
        {
            m_transformer = new JournalTransformer();
        }
        
        public override string DefaultConcreteResourceKind
        {
			get { return "salesInvoices"; }
        }
        
        public override string DefaultConcreteResource
        {
			get { return "salesInvoice"; }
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
        /// The factory overloads bind the generic base helpers to salesInvoiceTypeFeedEntry; those
        /// without a uri use the session's Uri.
        /// </summary>
        public override IFeed CreateFeedInstance(ISDataSession session, RequestVerb verb, IFeed postFeed)
        {
            return CreateFeedInstance<salesInvoiceTypeFeedEntry>(session, session.Uri, verb, postFeed);
        }

        public override IFeedAutoPager CreateFeedAutoPager(ISDataSession session, RequestVerb verb, FeedEntry postFeedEntry)
        {
            return new FeedAutoPager<salesInvoiceTypeFeedEntry>(session, session.Uri, verb, postFeedEntry);
        }

        public override FeedEntry CreateFeedEntryInstance(ISDataSession session, RequestVerb verb, FeedEntry postFeedEntry)
        {
            return CreateFeedEntryInstance<salesInvoiceTypeFeedEntry>(session, session.Uri, verb, postFeedEntry);
        }

        public override IFeed CreateFeedInstance(ISDataSession session, string uri, RequestVerb verb)
        {
            return CreateFeedInstance<salesInvoiceTypeFeedEntry>(session, uri, verb, null);
        }

        public override FeedEntry CreateFeedEntryInstance(ISDataSession session, string uri, RequestVerb verb)
        {
            return CreateFeedEntryInstance<salesInvoiceTypeFeedEntry>(session, uri, verb, null);
        }

        public override IFeedAutoPager CreateFeedAutoPager(ISDataSession session)
        {
            return new FeedAutoPager<salesInvoiceTypeFeedEntry>(session, session.Uri);
        }

        /// <summary>
        /// No invoice entry is skipped.
        /// </summary>
        public override bool SkipSync(FeedEntry feedEntry)
        {
            return false;
        }

        protected override SimplyCompositeModel CreateSimplyCompositeModel()
        {
            return new SalesInvoiceCompositeModel();
        }

        protected override ModelDataMapper CreateModelDataMapper()
        {
            return new SalesInvoiceModelDataMapper(new SalesInvoiceDataContainer());
        }

        /// <summary>
        /// Finds the local invoice for an entry. A missing customer raises
        /// SDataDependencyNotFoundException, carrying the invoice number and the Error sync type.
        /// </summary>
        protected override int GetResourceId(FeedEntry feedEntry)
        {
            salesInvoiceTypeFeedEntry invoiceEntry = feedEntry as salesInvoiceTypeFeedEntry;
            GCRMTradingAccountFeedHandler accountHandler = new GCRMTradingAccountFeedHandler();
            TradingAccountCompositeModel accountComposite = (TradingAccountCompositeModel)accountHandler.FindLocalResourceByUUID(invoiceEntry.tradingAccount);
            try
            {
                if (accountComposite == null)
                {
                    string text = SimplyLanguage.Instance.GetString("NET_BBIntegration", "NOT_FOUND_DETAIL");
                    text = string.Format(text, SimplyLanguage.Instance.GetString("NET_BBIntegration", "SYNC_TYPE_CUSTOMER"));
                    throw new SDataDependencyNotFoundException(invoiceEntry.invoiceNumber, text, SDataSyncInfo.SDataType.Error);
                }
                // Counts ARHouse rows whose RLdgrId is the customer's ledger id and whose RTrans
                // equals transactionID as a string, and returns the result of RecordsCount as the
                // resource id.
                return BusinessObject.RecordsCount(SimplySystem.Instance, DBSecurity.Instance.FullAccess, DbQuery.From("ARHouse"),
                   DbQuery.Select("RCrdId"), DbQuery.Where(DbQuery.And, new DbPredicate[] {
                                 DbPredicate.Eq("RLdgrId", accountComposite.Model.Ledger.ID),
                                 DbPredicate.Eq("RTrans", invoiceEntry.transactionID.ToString())}));
            }
            catch (SDataDependencyNotFoundException)
            {
                // The dependency exception is rethrown here so that the general handler below
                // cannot swallow it when no transaction is open.
                throw;
            }
            catch (Exception error)
            {
                // Inside a transaction any other error is rethrown. Outside one,
                // DomainExceptionHandler handles it and the method returns 0, which
                // GetJournalModel treats as no invoice.
                if (SimplySystem.Instance.TransactionManager.InTransaction)
                    throw;
                else
                    DomainExceptionHandler.HandleException(error);
            }
            return 0;
        }

        protected override JournalModel GetJournalModel(int resourceId)
        {
            if (resourceId == 0)
                return null;
            // The header is loaded first, and the journal lookup runs only if that succeeds; on
            // either failure the model's events are unregistered before null is returned.
            var CreditNoteModel = new ARInvoiceCreditNoteModel();
            var ARHeader = new ARHeader(resourceId);
            if (ARHeader.Load())
            {
                if (CreditNoteModel.LoadLookupJournal(ARHeader, true))
                    return CreditNoteModel;
            }
            CreditNoteModel.UnregisterEvents();
            return null;
        }

        protected override int GetTableId()
        {
            return 4;
        }

        /// <summary>
        /// Converts between invoice feed entries and SalesInvoiceCompositeModel in both directions.
        /// </summary>
        private class JournalTransformer : FeedEntryTransformer
        {
            public override SimplyCompositeModel CreateCompositeModel(FeedEntry entry)
            {
                salesInvoiceTypeFeedEntry item = entry as salesInvoiceTypeFeedEntry;
                // No payload gives no model; a failed conversion is logged as a failed count for
                // the record type and also gives null.
                if (!item.ContainsPayload)
                    return null;
                SalesInvoiceCompositeModel account = CreateSalesInvoiceCompositeModel(item);
                if (account.CreateCompositModelFromFeedEntry(item))
                    return account;

                SDataLogger.Instance.AddCount(account.GetRecordType(), false);
                return null;
            }

            public override Sage.Common.Syndication.FeedEntry CreateFeedEntry(SimplyCompositeModel model)
            {
                // The entry is created empty and filled by the model through the ref argument; the
                // model is expected to be a SalesInvoiceCompositeModel.
                salesInvoiceTypeFeedEntry invoice = new salesInvoiceTypeFeedEntry();
                (model as SalesInvoiceCompositeModel).CreateFeedEntryFromCompositModel(ref invoice);
                return invoice;
            }

            /// <summary>
            /// Ignores its argument and always returns an empty model for CreateCompositeModel to
            /// fill.
            /// </summary>
            public SalesInvoiceCompositeModel CreateSalesInvoiceCompositeModel(salesInvoiceTypeFeedEntry invoice)
            {
                return new SalesInvoiceCompositeModel();
            }
        }
    }
}
