/*
 * Turns receipt feed entries into A/R receipt journals and saves them.
 * CreateCompositModelFromFeedEntry fills a ReceiptsDataContainer in a fixed order: receipt number,
 * then the shared header from the base classes, then comment, customer address, payment method and
 * one detail line per paid sales invoice, each invoice found by UUID. Saving goes through this
 * class's SaveModel, which runs the A/R SPS check and the base save and then logs any auto-created
 * deposit. Factory overrides supply the ARJournalDiff, ReceiptModel and ReceiptsDataModelMapper
 * for the journal base classes. PayOffCreditNote builds and saves a cash receipt that settles a
 * credit note from an invoice container.
 */
using System;
using Sage.Common.Syndication;
using LorriTo.Domain.Entities;
using LorriTo.Domain.Entities.Support;
using Simply.Domain;
using Simply.Domain.Journals;
using Simply.Domain.Journals.APARJournals;
using Simply.Domain.Journals.APARJournals.APARSupport;
using Simply.Domain.Journals.APARJournals.ARJournals;
using Simply.Domain.Journals.DataMapping;
using LorriTo.Common;
using LorriTo.DataAccess;
using Simply.SData.Utility;
using Simply.Domain.Utility;
using static Simply.SData.Utility.SDataSyncInfo;

namespace LorriTo.Integration.SData.Feeds.GCRM
{
    /// <summary>
    /// Represents the ReceiptsCompositeModel, since
    /// Receipts are mapped to journals.
    /// </summary>
    public class ReceiptsCompositeModel
        : ARJournalCompositeModel
    {
        #region Constants
        /// <summary>
        /// Max length of ccard name field is 13.
        /// </summary>
        public const int CNT_CCARDNAME_LENGTH = 13;
        /// <summary>
        /// Max length of receipt number is 20.
        /// </summary>
        public const int CNT_RCPTNUM_LENGTH = 20;
        #endregion

        #region Constructor
        /// <summary>
        /// Constructs a ReceiptsCompositeModel object.
        /// </summary>
        public ReceiptsCompositeModel()
        {
            // Creates the receipt container that every method here reads back by casting
            // DataContainer to ReceiptsDataContainer.
            Data = new ReceiptsDataContainer();
        }
        #endregion

        #region overridden Properties
        /// <summary>
        /// Gets the SData type for this feed. Derived classes must implement this
        /// </summary>
        override protected SDataSyncInfo.SDataType SDataType
        {
            get
            {
                return SDataSyncInfo.SDataType.Receipt;
            }
        }

        /// <summary>
        /// Overrides BillingBossCurrencyNotOn from base classes, just so we can
        /// use the proper Label.
        /// </summary>
        override protected string BillingBossSyncCurrencyNotOn
        {
            get
            {
                return VersionFactoryDomain.Instance.BillingBossReceiptSyncCurrencyNotOn;
            }
        }
        #endregion

        # region Overridden methods

        public override bool CreateCompositModelFromFeedEntry(FeedEntry feedEntry)
        {
            // The feed entry is assumed to be a receipt entry; any other type gives a null here
            // and fails at the first member access.
            receiptTypeFeedEntry recFeedEntry = (feedEntry as receiptTypeFeedEntry);
            ReceiptsDataContainer container = (DataContainer as ReceiptsDataContainer);

            // Check REFERENCE 2
            // Need to trim to 20 chars.
            if (string.IsNullOrEmpty(recFeedEntry.reference2))
            {
                // Set before the base call because GetName returns ReceiptNumber, and the base
                // throws SDataDependencyNotFoundException with GetName() when the trading account
                // is missing, so the error names the receipt.
                container.ReceiptNumber = string.Empty;
            }
            else
            {
                // Keeps at most CNT_RCPTNUM_LENGTH characters, e.g. a 25-character reference2
                // becomes its first 20 characters, while shorter values pass unchanged.
                container.ReceiptNumber =
                    recFeedEntry.reference2.Substring(0, Math.Min(recFeedEntry.reference2.Length, CNT_RCPTNUM_LENGTH));
            }

            // Most common properties are on the base call.
            if (base.CreateCompositModelFromFeedEntry(feedEntry) == false)
                return false;

            // Check DESCRIPTION
            if (string.IsNullOrEmpty(recFeedEntry.description))
            {
                // Runs after the base call; the description is cut to the inherited
                // CNT_COMMENT_LENGTH of 75 characters.
                container.Comment = string.Empty;
            }
            else
            {
                container.Comment =
                    recFeedEntry.description.Substring(0, Math.Min(recFeedEntry.description.Length, CNT_COMMENT_LENGTH));
            }

            // Check Address information.
            MapCustomerAddress(container, this.APARLedgerRecord);

            // An empty source or one equal to CASH_SOURCE, ignoring case, counts as cash.
            container.PaidByCash = (string.IsNullOrEmpty(recFeedEntry.source) || string.Compare(recFeedEntry.source, CASH_SOURCE, true) == 0);
            // Anything that is neither cash nor CHEQUE_SOURCE, ignoring case, is taken as a credit
            // card, so an unrecognized source such as "Visa" lands here.
            container.PaidByCreditCard = (container.PaidByCash == false && string.Compare(recFeedEntry.source, CHEQUE_SOURCE, true) != 0);
            container.IsCashTrans = true; // This is what MAI does.
            if (container.PaidByCreditCard)
            {
                // Both branches cut the name to CNT_CCARDNAME_LENGTH (13); source is not empty
                // here because an empty source would have meant cash.
                if (recFeedEntry.tenderType != null)
                {
                    container.CreditCardName = recFeedEntry.tenderType.Substring(0, Math.Min(recFeedEntry.tenderType.Length, CNT_CCARDNAME_LENGTH));
                }
                else
                {
                    container.CreditCardName = recFeedEntry.source.Substring(0, Math.Min(recFeedEntry.source.Length, CNT_CCARDNAME_LENGTH));
                }
            }
            // With no receipt lines, a single line is built from the header totals and the first
            // originator document.
            if (recFeedEntry.receiptLines == null)
            {
                FillReceiptLineFromReceiptFeedEntry(container, recFeedEntry);
            }
            else
            {
                foreach (receiptLineTypeFeedEntrySchema line in recFeedEntry.receiptLines)
                {
                    // A null entry switches to the single header-based line and stops the loop;
                    // lines already added from earlier entries stay in the container.
                    if (line == null)
                    {
                        FillReceiptLineFromReceiptFeedEntry(container, recFeedEntry);
                        break;
                    }
                    // Each line must point at a sales invoice already synced locally; its UUID is
                    // looked up through the sales invoice feed handler.
                    GCRMSalesInvoiceFeedHandler sInvHander = new GCRMSalesInvoiceFeedHandler();
                    SalesInvoiceCompositeModel sInvoiceModel
                            = (SalesInvoiceCompositeModel)sInvHander.FindLocalResourceByUUID(line.originatorDocument.salesInvoice);

                    // A missing invoice aborts the whole receipt with a dependency exception typed
                    // as this feed's SDataType.
                    if (sInvoiceModel == null || sInvoiceModel.Data == null)
                    {
                        string msg = String.Format(
                                            SimplyLanguage.Instance.GetString("NET_BBIntegration", "NOT_FOUND_DETAIL"),
                                            SimplyLanguage.Instance.GetString("NET_BBIntegration", "SYNC_TYPE_INVOICE"));
                        throw new SDataDependencyNotFoundException(GetName(), msg, this.SDataType);
                    }

                    DCPmtRcptLine rline = new DCPmtRcptLine();
                    rline.Number = (sInvoiceModel.DataContainer as SalesDataContainer).InvoiceNum;
                    rline.IsPrePayDep = false;
                    // Amount and discount are passed through MiscDll.DiscardDecs with the ledger
                    // currency's DecPlace, so this needs APARLedgerRecord, which the base call
                    // loaded.
                    rline.Amount = MiscDll.DiscardDecs((double)line.grossTotal, APARLedgerRecord.Currency.DecPlace);
                    rline.Discount = MiscDll.DiscardDecs((double)line.discountTotal, APARLedgerRecord.Currency.DecPlace);
                    container.DCPmtRcptDetailLines.Add(rline);
                }
            }
            return true;
        }

        /// <summary>
        /// Creates a feedEntry from the compositModel.
        /// </summary>
        /// <param name="tradingAccount"></param>
        public void CreateFeedEntryFromCompositModel(ref receiptTypeFeedEntry tradingAccount)
        {
        }

        public override void SetOriginalResourceKey(SimplyCompositeModel localResource)
        {
            base.SetOriginalResourceKey(localResource);
            // The base keeps the original VenCusId; the original Source is added here so that
            // updates can pass both to the mapper and to the SPS authorization query.
            this.OriginalSourceNum = (localResource.Data as ReceiptsDataContainer).Source;
        }

        public override string GetName()
        {
            // Used as the record name in log entries and dependency exceptions, so it is only
            // meaningful once ReceiptNumber is set.
            return (DataContainer as ReceiptsDataContainer).ReceiptNumber;
        }
        public override SDataSyncInfo.SDataType GetRecordType()
        {
            return SDataSyncInfo.SDataType.Receipt;
        }


        /// <summary>
        /// Pays off credit note.
        /// </summary>
        /// <param name="creditNoteNumber">The credit note number.</param>
        /// <param name="creditNoteAmount">The credit note amount.</param>
        /// <param name="salesContainer">The sales container.</param>
        /// <param name="custId">The cust id.</param>
        public bool PayOffCreditNote(string creditNoteNumber, Money creditNoteAmount, 
            InvoiceDataContainer salesContainer, int custId)
        {
            ReceiptsDataContainer container = this.DataContainer as ReceiptsDataContainer;

            // The receipt number is a localized prefix, a space and the credit note number, cut to
            // 20 characters.
            string refOld = SimplyLanguage.Instance.GetString("Journal", "PYJ_PAYTO_AUS") + ' ' + creditNoteNumber;
            container.ReceiptNumber = refOld.Substring(0, Math.Min(refOld.Length, CNT_RCPTNUM_LENGTH));
            // The header is copied from the invoice container instead of a feed entry, so
            // CreateCompositModelFromFeedEntry is not needed before this call.
            container.PaidByCash = true;
            container.AccountNum = salesContainer.AccountNum;
            container.DepartmentID = salesContainer.DepartmentID;
            container.VenCusId = custId;
            container.Name = salesContainer.Name;
            container.Date = salesContainer.Date;
            container.AcctEntry = salesContainer.AcctEntry;
            container.CurrencyID = salesContainer.CurrencyID;
            container.ExchRate = salesContainer.ExchRate;
            container.TotalAmount = creditNoteAmount.Amount;
            DCPmtRcptLine rline = new DCPmtRcptLine();
            rline.Number = creditNoteNumber;
            rline.IsPrePayDep = false;
            // The full credit note amount goes on one line with no discount and without the
            // DiscardDecs step used for feed lines.
            rline.Amount = creditNoteAmount.Amount;
            container.DCPmtRcptDetailLines.Add(rline);
            // Virtual dispatch runs this class's SaveModel, so the SPS check, the ledger
            // availability step, the save and the deposit log all apply.
            return SaveModel();
        }

        /// <summary>
        /// Creates the A P A R journal diff instance.
        /// </summary>
        override protected APARJournalDiff CreateAPARJournalDiff()
        {
            // Supplies the A/R diff the base class uses for the default bank account and for
            // SetLedgerAvailable.
            return new ARJournalDiff();
        }

        /// <summary>
        /// Creates the model mapper.
        /// </summary>
        override protected DataModelMapper CreateModelMapper(JournalModel model)
        {
            return new ReceiptsDataModelMapper(model as ReceiptModel, DataModelMapperBridge);
        }

        /// <summary>
        /// Creates the journal model.
        /// </summary>
        override protected JournalModel CreateJournalModel()
        {
            return new ReceiptModel();
        }

        /// <summary>
        /// Gets a value from the model that will help complose a UUID.
        /// </summary>
        override protected int GetUUIDForeignId(JournalModel model)
        {
            // The receipt model's NewChqHeaderId becomes the foreign id that makes up the UUID for
            // the saved record.
            return (model as ReceiptModel).NewChqHeaderId;
        }

        /// <summary>
        /// Save the model in the DB.
        /// </summary>
        override protected bool SaveModel()
        {
            // The deposit message is written only when the base save succeeded, including the A/R
            // check that refuses updates of SPS-authorized receipts.
            bool result = base.SaveModel();
            if (result)
            {
                string msg;

                // A positive AutoCreatedDeposit on the mapper bridge after saving means the mapper
                // created a deposit, which is reported as information and not as an error.
                Money autodep = this.DataModelMapperBridge.AutoCreatedDeposit;
                if (autodep.Amount > 0)
                {
                    msg = SimplyLanguage.Instance.GetString(
                            "NET_BBIntegration", "RECEIPT_DEPOSITCREATED");
                    msg = string.Format(msg, this.DataModelMapperBridge.AutoCreatedDeposit.ToString(4, true));

                    SDataLogger.Instance.AddInfo(this.GetName(), msg, this.GetRecordType());
                }
            }
            return result;
        }

        /// <summary>
        /// Gets the check SPS auth code query.
        /// </summary>
        override protected string GetCheckSPSAuthCodeQuery()
        {
            // HasSPSTransactions formats this SQL with OriginalVenCusId and the quote-escaped
            // OriginalSourceNum and reads an sAuthCode column from the rows it returns.
            return
                DALResourceManager.GetSQLString("NET_sbl_sql", "SQLSELECT_BB_RECEIPT_SPS_AUTHCODE");
        }
        #endregion

        #region Private methods

        /// <summary>
        /// When There are no receipt lines in the feedEntry we create a default a single line with information
        /// from the feedEntry.
        /// </summary>
        /// <param name="container"></param>
        /// <param name="feedEntry"></param>
        private void FillReceiptLineFromReceiptFeedEntry(ReceiptsDataContainer container, receiptTypeFeedEntry feedEntry)
        {
            DCPmtRcptLine rline = new DCPmtRcptLine();

            GCRMSalesInvoiceFeedHandler sInvHander = new GCRMSalesInvoiceFeedHandler();
            SalesInvoiceCompositeModel sInvoiceModel
                    = (SalesInvoiceCompositeModel)sInvHander.FindLocalResourceByUUID(feedEntry.originatorDocument[0]);

            if (sInvoiceModel == null || sInvoiceModel.Data == null)
            {
                string msg = String.Format(
                                    SimplyLanguage.Instance.GetString("NET_BBIntegration", "NOT_FOUND_DETAIL"),
                                    SimplyLanguage.Instance.GetString("NET_BBIntegration", "SYNC_TYPE_INVOICE"));
                throw new SDataDependencyNotFoundException(GetName(), msg, this.SDataType);
            }

            rline.Number = (sInvoiceModel.DataContainer as SalesDataContainer).InvoiceNum;
            rline.IsPrePayDep = false;
            // Takes the header grossTotal and discountTotal, since no per-line amounts exist in
            // this case.
            rline.Amount = MiscDll.DiscardDecs((double)feedEntry.grossTotal, APARLedgerRecord.Currency.DecPlace);
            rline.Discount = MiscDll.DiscardDecs((double)feedEntry.discountTotal, APARLedgerRecord.Currency.DecPlace);
            container.DCPmtRcptDetailLines.Add(rline);
        }
        #endregion
    }
}
