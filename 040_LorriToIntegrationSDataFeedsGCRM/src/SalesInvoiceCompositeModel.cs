/*
 * Turns an inbound sales invoice feed entry into a sales journal container and posts it through
 * the base journal flow. CreateCompositModelFromFeedEntry fills the SalesDataContainer in this
 * order: invoice number, base mapping, fixed header defaults, ship-to address, one detail line per
 * feed line, an optional discount line, tax totals merged by authority, and a trailing freight
 * line. The factory overrides supply the sales model, mapper, diff and foreign id the base class
 * works with. ValidTotal rejects a journal whose mapped total differs from the container's.
 * PostJournal can also pay off a credit note when an update moves the invoice to another customer.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Xml.Serialization;
using System.Xml.Schema;
using Sage.Common.Syndication;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic;
using Sage.DALRONO.RALNONO.Framework.Common;
using Sage.DALRONO.RALNONO.Framework.Common.Collections;
using Sage.DALRONO.RALNONO.Framework.DataAccess;
using LorriTo.Common;
using LorriTo.Domain;
using LorriTo.Domain.Entities;
using LorriTo.Domain.Entities.Collections;
using LorriTo.Domain.Entities.Support;
using LorriTo.DataAccess.Support;
using LorriTo.DataAccess.EntityFilters;
using LorriTo.Integration.SData.Feeds.GCRM;
using Simply.Domain;
using Simply.Domain.Journals;
using Simply.Domain.Journals.APARJournals;
using Simply.Domain.Journals.APARJournals.ARJournals;
using Simply.Domain.Journals.DataMapping;
using Simply.Domain.Ledgers.CustomerLedger;
using Simply.Domain.Utility;
using Simply.SData.Utility;
using DALResourceManager = LorriTo.DataAccess.DALResourceManager;

namespace LorriTo.Integration.SData.Feeds.GCRM
{
	public class SalesInvoiceCompositeModel : ARJournalCompositeModel
	{
        /// <summary>
        /// Maximum lengths used to truncate the invoice number (reference2), the comment (text2)
        /// and the additional info (customerReference).
        /// </summary>
        public const int CNT_INVOICENO_LENGTH = 20;
        public const int CNT_INVOICECOMMENT_LENGTH = 100;
        public const int INVOICE_ADDITIONALINFO_LENGTH = 75;


		public SalesInvoiceCompositeModel()
		{
            // Later casts to SalesDataContainer and InvoiceDataContainer rely on Data being this
            // type.
            Data = new SalesDataContainer();
		}

        protected override SDataSyncInfo.SDataType SDataType
        {
            get { return SDataSyncInfo.SDataType.Invoice; }
        }

        protected override string BillingBossSyncCurrencyNotOn
        {
            get { return VersionFactoryDomain.Instance.BillingBossInvoiceSyncCurrencyNotOn; }
        }

		/// <summary>
		/// Returns false if the base mapping or any line's tax mapping fails. In that case the
		/// container may already hold part of the invoice.
		/// </summary>
		public override bool CreateCompositModelFromFeedEntry(FeedEntry feedEntry)
		{
            salesInvoiceTypeFeedEntry salesInvoice = feedEntry as salesInvoiceTypeFeedEntry;

            // A 25-character reference2 keeps its first 20 characters as InvoiceNum. A null
            // reference2 leaves InvoiceNum unchanged.
            SalesDataContainer container = DataContainer as SalesDataContainer;

            //i dont like this.  But really it has to be this way.
            if (salesInvoice.reference2 != null)
                container.InvoiceNum = salesInvoice.reference2.Substring(0, Math.Min(salesInvoice.reference2.Length, CNT_INVOICENO_LENGTH));

            // Nothing below runs when the base mapping fails.
            if (!base.CreateCompositModelFromFeedEntry(feedEntry))
				return false;

            // this means that sales invoices will always come in and be created as type sales2.
            // but they can be changed to pay onac invoices
            container.TransactionType = 0;
            // These flags are cleared after the base mapping, so whatever the base set for cash or
            // card payment is overwritten.
            container.PaidByCash = false;
            container.PaidByCreditCard = false;
            container.IsCashTrans = false;

            // INVOICE DELIVERY ADDRESS MAPPING
            MapCustomerAddresses(salesInvoice, APARLedgerRecord);

            //OTHER INVOICE SPECIFIC FIELDS
            container.ShipDate = null;
            // Early-payment discount terms are zeroed; only the net-days term is derived from the
            // feed.
            container.DiscPercentage = 0; //double
            container.DiscAmount = 0; //double
            container.DiscDayTerms = 0; //Short

            // A due date 30 days after the invoice date gives 30. A due date before it is clamped
            // to 0. With no invoice date, the customer ledger's NetDay is used instead.
            DateTime dueDate = salesInvoice.dueDate;

            if (container.Date != null)
                container.DiscNetDayTerms = (Int16)Math.Max(dueDate.Subtract(container.Date.GetValueOrDefault()).Days, 0);//Short
            else
                container.DiscNetDayTerms = APARLedgerRecord.NetDay;

            container.TSActSort = 0; //Short
            container.TSStart = null;
            container.TSEnd = null;

            //invoice comments
            if (salesInvoice.text2 != null)
                container.Comment = salesInvoice.text2.Substring(0, Math.Min(salesInvoice.text2.Length, CNT_INVOICECOMMENT_LENGTH));

            //Add comments (used for customer reference)
            if (string.IsNullOrEmpty(salesInvoice.customerReference))
                container.AddInfo = string.Empty;
            else
                container.AddInfo = salesInvoice.customerReference.Substring(0, Math.Min(salesInvoice.customerReference.Length,INVOICE_ADDITIONALINFO_LENGTH));

            // LocationID is fixed at 1, and prepayment and project are zeroed for every inbound
            // invoice.
            container.LocationID = 1; //int
            container.PrepayAmt = 0; //double
            container.ProjId = 0; //int

            // other addition props added for SalesDataContainer
            container.Style = 0;
            container.SoldBy = 0;
            container.IsPrinted = false;
            container.IsPackingSlipPrinted = false;
            container.IsEmailed = false;
            container.LastPrintedInvNum = 0;
            container.BillingBossGUID = string.Empty;

            // Fetch the tax exemptions for this customer.
            CustTaxDetailList exempts = new CustTaxDetailList();
            // The customer's tax exemptions are loaded once here and reused for every line's tax
            // mapping.
            exempts.Load(new CustTaxExemptionFilter(APARLedgerRecord.ID));

            DCSalDetailLine salesLine;

            // Each feed line becomes one detail line. Quantity and prices are limited to 4 decimal
            // places and the amount to the currency's decimal places.
            foreach (salesInvoiceLineTypeFeedEntrySchema line in salesInvoice.salesInvoiceLines)
            {
                salesLine = CreateBlankSalesLine();

                salesLine.Quantity = MiscDll.DiscardDecs((double)line.quantity, 4);

                if (line.unitOfMeasure != null)
                    salesLine.Unit = line.unitOfMeasure.description;

                // Descriptions are capped at 255 characters. Null or empty text keeps the blank
                // line's empty description.
                if ((line.text != null) && (line.text.Length > 0))
                    salesLine.Description = line.text.Substring(0, Math.Min(line.text.Length, 255));

                salesLine.BasePrice = MiscDll.DiscardDecs((double)line.initialPrice, 4);
                salesLine.Price = MiscDll.DiscardDecs((double)line.actualPrice, 4);
                // For a currency with 2 decimal places, a netTotal of 10.12345 is limited to 2
                // decimals.
                salesLine.Amount = MiscDll.DiscardDecs((double)line.netTotal, APARLedgerRecord.Currency.DecPlace);

                // One unmatched line fails the whole invoice; the error is logged inside
                // MapSalesLineTaxes.
                if (!MapSalesLineTaxes(salesLine, line, APARLedgerRecord.TaxCodeID, exempts))
                    return false;

                container.DCSalPurDetailLines.Add(salesLine);
            }


            //LINE DECOUNTS
            if (MiscDll.DiscardDecs((double)salesInvoice.invoiceDiscountAmount, 2) != 0.00)
            {
                salesLine = CreateBlankSalesLine();
                salesLine.Description = SimplyLanguage.Instance.GetString("NET_BBIntegration", "BB_DISCOUNT", SimplyLanguage.LANGUAGE.US);
                salesLine.Amount = MiscDll.DiscardDecs((double)salesInvoice.invoiceDiscountAmount * -1, APARLedgerRecord.Currency.DecPlace) ;
                container.DCSalPurDetailLines.Add(salesLine);
            }

            // inbound Tax Line Links
            if (salesInvoice.taxAmounts != null)
            {
                // Feed tax amounts whose names resolve to the same tax authority id are combined
                // into one total line per id. For example, 3.00 and 2.00 for one authority become
                // a single 5.00 line.
                Dictionary<Int32, DCTaxTotalLine> taxtotals = new Dictionary<Int32, DCTaxTotalLine>();
                foreach (taxAmountTypeFeedEntrySchema taxamount in salesInvoice.taxAmounts)
                {
                    DCTaxTotalLine totalLine = new DCTaxTotalLine();
                    totalLine.TaxAmount = MiscDll.DiscardDecs((double)taxamount.amount, APARLedgerRecord.Currency.DecPlace);
                    totalLine.TaxAuthID = TaxInfoCache.Instance.GetTaxAuthId(taxamount.name, TaxRevision, true);

                    // Link taxes by tax authority id, since SIMPLY can accumulate them. 
                    if (taxtotals.ContainsKey(totalLine.TaxAuthID))
                    {
                        DCTaxTotalLine accumulate = taxtotals[totalLine.TaxAuthID];
                        accumulate.TaxAmount = MiscDll.DiscardDecs(accumulate.TaxAmount + totalLine.TaxAmount, 
                            APARLedgerRecord.Currency.DecPlace);
                    }
                    else
                        taxtotals[totalLine.TaxAuthID] = totalLine;
                }


                // One tax total line is added to the container per distinct authority id.
                foreach (KeyValuePair<Int32,DCTaxTotalLine> item in taxtotals)
                    container.DCTaxTotalLines.Add(item.Value);
            }

            //if freight
            salesLine = CreateBlankSalesLine();

            salesLine.UnitType = 0; //short
            salesLine.TaxCodeID = 1; //int
            salesLine.AcctNum = 0; //int
            salesLine.AcctDeptID = 0; //int
            salesLine.TSCurrencyId = 0; //int
            salesLine.PriceListID = 0; //int
            salesLine.IsFreight = true; //Bool

            container.DCSalPurDetailLines.Add(salesLine);
            
            return true;
		}

        public void CreateFeedEntryFromCompositModel(ref salesInvoiceTypeFeedEntry tradingAccount)
        {

        }

        /// <summary>
        /// After the base key is set, the local resource's invoice number is kept as
        /// OriginalSourceNum. The resource's Data must be an InvoiceDataContainer.
        /// </summary>
        public override void SetOriginalResourceKey(SimplyCompositeModel localResource)
        {
            base.SetOriginalResourceKey(localResource);
            OriginalSourceNum = (localResource.Data as InvoiceDataContainer).InvoiceNum;
        }

        /// <summary>
        /// The invoice number is the name used when tax mapping errors are logged.
        /// </summary>
        public override string GetName()
        {
            InvoiceDataContainer container = DataContainer as SalesDataContainer;
            return container.InvoiceNum;
        }

        public override SDataSyncInfo.SDataType GetRecordType()
        {
            return SDataSyncInfo.SDataType.Invoice;
        }

        /// <summary>
        /// These factory overrides give the base class the AR diff, a SalesModel, its mapper over
        /// DataModelMapperBridge, and the foreign id.
        /// </summary>
        protected override APARJournalDiff CreateAPARJournalDiff()
        {
            return new ARJournalDiff();
        }

        protected override DataModelMapper CreateModelMapper(JournalModel model)
        {
            return new SalesDataModelMapper(model as SalesModel, DataModelMapperBridge);
        }

        protected override JournalModel CreateJournalModel()
        {
            return new SalesModel();
        }

        /// <summary>
        /// The model must be an InvoiceModel; its NewITRecId becomes the UUID's foreign id.
        /// </summary>
        protected override int GetUUIDForeignId(JournalModel model)
        {
            return (model as InvoiceModel).NewITRecId;
        }

        /// <summary>
        /// Compares the container's TotalAmount with the mapper's total invoice amount in the
        /// mapper's currency. Any nonzero difference fails the check; for example, 100.00 against
        /// 99.99 gives 0.01. The difference is then added as an error alert, formatted to 4
        /// decimals.
        /// </summary>
        protected override bool ValidTotal()
        {
            Money netInvoiceCRMAmount = new Money((DataContainer as SalesDataContainer).TotalAmount,
                                                    DataModelMapperBridge.TotalInvoiceAmount.Currency);
            Money invoiceDifference = new Money((DataModelMapperBridge.TotalInvoiceAmount.Amount - netInvoiceCRMAmount.Amount), netInvoiceCRMAmount.Currency);

            if (invoiceDifference.Amount != 0)
            {
                string alertMessage = SimplyLanguage.Instance.GetString("NET_BBIntegration", "INVOICE_TOTALDIFF");
                alertMessage = string.Format(alertMessage, invoiceDifference.ToString(4, true));

                (SimplySystem.Instance.AlertInstance as DomainPostingAlert).NotificationCache.Add(
                        new SimplyMessageWrapper(new SimplyMessage(SimplyMessageId.SDATA_INVOICE_TOTAL_DIFFERENCE,
                         alertMessage), AlertType.Error));

                return false;
            }

            return true;
        }

        /// <summary>
        /// Runs only after the base posting succeeds. The pay-off applies only to updates where the
        /// customer changed and posting produced a credit note number.
        /// </summary>
        protected override bool PostJournal(DataModelMapper dataModelMapper, JournalModel journalModel)
        {
            if (!base.PostJournal(dataModelMapper, journalModel))
                return false;

            APARInvoiceUtil apARInvoiceUtil = (journalModel as SalesModel).APARInvoiceUtil;
            InvoiceDataContainer container = DataContainer as InvoiceDataContainer;

            //We need to pay for invoice created to offset a CR Note since the CRM is for... a TradingAccount
            if (IsUpdate && OriginalVenCusId != container.VenCusId && !string.IsNullOrEmpty(apARInvoiceUtil.CreditNoteNumber))
            {
                // The shared notification cache is swapped for an empty list while the receipt
                // posts, so alerts from the receipt are kept out of the invoice's cache. The
                // original list is restored afterward.
                ArrayList noticationCache = (SimplySystem.Instance.AlertInstance as DomainPostingAlert).NotificationCache;
                (SimplySystem.Instance.AlertInstance as DomainPostingAlert).NotificationCache = new ArrayList();
                ReceiptsCompositeModel receiptComposite = new ReceiptsCompositeModel();
                receiptComposite.PayOffCreditNote(apARInvoiceUtil.CreditNoteNumber, apARInvoiceUtil.CreditNoteAmount, container, OriginalVenCusId);
                (SimplySystem.Instance.AlertInstance as DomainPostingAlert).NotificationCache = noticationCache;
            }

            return true;
        }

	    protected override string GetCheckSPSAuthCodeQuery()
	    {
            return DALResourceManager.GetSQLString("NET_sbl_sql", "SQLSELECT_BB_INVOICE_SPS_AUTHCODE");
	    }

	    /// <summary>
	    /// Builds a zeroed detail line. It uses the customer's default account when its id is
	    /// positive, otherwise the linked AcNdefRev account. The department is copied only when the
	    /// chosen account is an AcctNumDeptID. TS currency is the home currency and PriceListID is
	    /// 1.
	    /// </summary>
	    private DCSalDetailLine CreateBlankSalesLine()
        {
            DCSalDetailLine salesLine = new DCSalDetailLine();

            salesLine.InventID = 0;
            salesLine.ItemNum = string.Empty;
            salesLine.Quantity = 0;
            salesLine.Ordered = 0;
            salesLine.BackOrder = 0;
            salesLine.UnitType = 1; //Short
            salesLine.Unit = string.Empty;
            salesLine.Description = string.Empty;
            salesLine.Price = 0;
            salesLine.Amount = 0;
            salesLine.TaxCodeID = 0; //Int
            salesLine.AcctDeptID = 0;

            if (APARLedgerRecord.DefaultAccount.AcctNumAsID > 0)
            {
                salesLine.AcctNum = APARLedgerRecord.DefaultAccount.AcctNumAsID;
                if (APARLedgerRecord.DefaultAccount is AcctNumDeptID)
                    salesLine.AcctDeptID = (APARLedgerRecord.DefaultAccount as AcctNumDeptID).DeptID;
            }
            else 
            {
                salesLine.AcctNum = LinkedAccounts.Instance.AcNdefRev.AcctNumAsID;
                if (LinkedAccounts.Instance.AcNdefRev is AcctNumDeptID)
                    salesLine.AcctDeptID = (LinkedAccounts.Instance.AcNdefRev as AcctNumDeptID).DeptID;
            }


            salesLine.IsTSLine = false;
            salesLine.TSAmount = 0;
            salesLine.TSPrice = 0;
            salesLine.TSCurrencyId = CompOther.Instance.HomeCurrencyID;

            salesLine.IsFreight = false;

            salesLine.BasePrice = 0;
            salesLine.DiscountPercentage = 0;
            salesLine.PriceListID = 1;

            return salesLine;
        }

        /// <summary>
        /// Map the tax codes from the invoice to tax groups in Simply. 
        /// </summary>
        /// <param name="salesLine">Destination Line</param>
        /// <param name="line">Source Data</param>
        /// <param name="custTaxId">Customer's default tax code</param>
        /// <param name="exempts">Customer's tax code exemptions</param>
        /// <returns></returns>
        private bool MapSalesLineTaxes(DCSalDetailLine salesLine, salesInvoiceLineTypeFeedEntrySchema line, int custTaxId, IBasicList exempts)
        {
            BasicList<string> taxcodes = new BasicList<string>();
            if (line.taxCodes != null)
                foreach (taxCodeTypeFeedEntrySchema code in line.taxCodes)
                    taxcodes.Add(code.UUID.ToString());

            // If there are no link elements, there are no taxes applied.
            if (taxcodes.Count == 0)
                return true;

            bool dummy = false;
            salesLine.TaxCodeID = MapLineTaxes(taxcodes, custTaxId, exempts, ref dummy);

            if (salesLine.TaxCodeID == 0)
            {
                string format = SimplyLanguage.Instance.GetString("NET_BBIntegration", 
                    dummy? "TAX_CUSTEXEMPT" : "TAX_NOMATCH");
                SDataLogger.Instance.AddError(GetName(), format, GetRecordType());
                return false;
            }
            return true;
        }

        /// <summary>
        /// MapCustomerAddress fills the container's billing address. When the customer has a
        /// default ship-to, the first one is formatted into ShipTo2 to ShipTo6 and its Id becomes
        /// AddressID. Otherwise the billing lines are copied and AddressID is 0. ShipTo1 is the
        /// container's name in both cases.
        /// </summary>
        private void MapCustomerAddresses(salesInvoiceTypeFeedEntry salesInvoice, APARLedger cusLedger)
        {
            SalesDataContainer container = DataContainer as SalesDataContainer;

            // Map the default address
            string[] custAddressLines = MapCustomerAddress(container, cusLedger);

            CustShpList customerShips = new CustShpList();
            List<int> customerIDs = new List<int>(1);
            customerIDs.Add(cusLedger.ID);
            DefaultCustShipToFilter defaultFilter = new DefaultCustShipToFilter(customerIDs);
            customerShips.Load(defaultFilter);

            if (customerShips.Count > 0)
            {   //Map the Delivery Address into the InvoiceDataContainer
                CustShp custShp = customerShips[0];
                custAddressLines = SimplyFormat.FormatAddresslines(custShp, true);

                container.ShipTo1 = container.Name;
                container.ShipTo2 = custAddressLines[0];
                container.ShipTo3 = custAddressLines[1];
                container.ShipTo4 = custAddressLines[2];
                container.ShipTo5 = custAddressLines[3];
                container.ShipTo6 = custAddressLines[4];

                container.AddressID = custShp.Id;
            }
            else
            {
                container.ShipTo1 = container.Name;
                container.ShipTo2 = container.Address1;
                container.ShipTo3 = container.Address2;
                container.ShipTo4 = container.Address3;
                container.ShipTo5 = container.Address4;
                container.ShipTo6 = container.Address5;

                container.AddressID = 0;
            }
        }
    }
}
