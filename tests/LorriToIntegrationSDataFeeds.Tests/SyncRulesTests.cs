using System;
using System.Linq;
using LorriTo.Domain.Entities;
using LorriTo.Integration.SData.Feeds;
using LorriTo.Integration.SData.Feeds.GCRM;
using Simply.SData.Utility;
using Xunit;

namespace LorriToIntegrationSDataFeeds.Tests
{
    /// <summary>The rules the handlers and composite models apply to what the invoicing service sends.</summary>
    public class SyncRulesTests : CompanyTest
    {
        public SyncRulesTests(CompanyFixture fixture)
            : base(fixture)
        {
        }

        private static string LastDetails()
        {
            return SDataLogger.Instance.Loggings.Last().Details;
        }

        /// <summary>Whether the sync's log holds a line with the text.</summary>
        private static bool Logged(string text)
        {
            return SDataLogger.Instance.Loggings.Any(line => line.Details.Contains(text));
        }

        [Fact]
        public void TradingAccountNameIsCutAndSuppliersAreNotTaken()
        {
            IFeedEntryTransformer transformer = new GCRMTradingAccountFeedHandler().Transformer;
            string longName = new string('x', 60);

            TradingAccountCompositeModel customer = (TradingAccountCompositeModel)transformer.CreateCompositeModel(
                Remote(new tradingAccountTypeFeedEntry { name = longName, customerSupplierFlag = "customer" }, "tradingAccounts"));

            Assert.Equal(longName.Substring(0, TradingAccountCompositeModel.CUSTOMERNAME_LENGTH), customer.Model.Ledger.Name);
            Assert.Null(transformer.CreateCompositeModel(
                Remote(new tradingAccountTypeFeedEntry { name = "Supplies Inc", customerSupplierFlag = "Supplier" }, "tradingAccounts")));
        }

        [Fact]
        public void DraftInvoicesAndInvoicesWithoutLinesAreSkipped()
        {
            GCRMSalesInvoiceFeedHandler handler = new GCRMSalesInvoiceFeedHandler();
            RemoteCompany remote = new RemoteCompany();

            Assert.False(handler.SkipSync(remote.Invoice("INV-1", 105m)));
            salesInvoiceTypeFeedEntry draft = remote.Invoice("INV-2", 105m);
            draft.status = "draft";
            Assert.True(handler.SkipSync(draft));
            salesInvoiceTypeFeedEntry empty = remote.Invoice("INV-3", 0m);
            empty.salesInvoiceLines = new salesInvoiceLineTypeFeedEntrySchema[0];
            Assert.True(handler.SkipSync(empty));
        }

        [Fact]
        public void InvoiceWhoseTotalDiffersFromItsLinesIsNotPosted()
        {
            RemoteCompany remote = RemoteCompany.SetUp();
            SimplyCompositeModel model = new GCRMSalesInvoiceFeedHandler().Transformer.CreateCompositeModel(remote.Invoice("INV-1", 105.5m));

            Assert.False(model.SaveSimplyModel());

            Assert.Contains("-0.5000 CAD", LastDetails());
            Assert.Equal(SDataLogger.SDataLoggingLevel.Error, SDataLogger.Instance.Loggings.Last().LoggingLevel);
            Assert.Equal(0, Convert.ToInt32(Scalar("SELECT COUNT(*) FROM tSalInv")));
        }

        [Fact]
        public void InvoiceOrReceiptOfAnUnsyncedRecordNeedsItFirst()
        {
            RemoteCompany remote = RemoteCompany.SetUp();
            salesInvoiceTypeFeedEntry invoice = remote.Invoice("INV-1", 105m);
            invoice.tradingAccount = Ref<tradingAccountTypeFeedEntrySchema>(Guid.NewGuid());

            SDataDependencyNotFoundException customer = Assert.Throws<SDataDependencyNotFoundException>(
                () => new GCRMSalesInvoiceFeedHandler().Transformer.CreateCompositeModel(invoice));
            Assert.Equal(SDataSyncInfo.SDataType.Invoice, customer.Type);

            SDataDependencyNotFoundException unsynced = Assert.Throws<SDataDependencyNotFoundException>(
                () => new GCRMReceiptsFeedHandler().Transformer.CreateCompositeModel(remote.Receipt("R-1", Guid.NewGuid(), 105m)));
            Assert.Equal(SDataSyncInfo.SDataType.Receipt, unsynced.Type);
            Assert.Contains(SimplyLanguage(), unsynced.Message);
        }

        private static string SimplyLanguage()
        {
            return Simply.Domain.Utility.SimplyLanguage.Instance.GetString("NET_BBIntegration", "SYNC_TYPE_INVOICE");
        }

        [Fact]
        public void LineTaxesMustMatchOneTaxCodeTheCustomerIsNotExemptOf()
        {
            RemoteCompany remote = RemoteCompany.SetUp();
            IFeedEntryTransformer transformer = new GCRMSalesInvoiceFeedHandler().Transformer;
            new CustTaxDetail { CustomerID = Convert.ToInt32(Scalar("SELECT lId FROM tCustomr")), TaxAuthID = remote.TaxAuth.Id, Exempt = true }.Save();

            Assert.Null(transformer.CreateCompositeModel(remote.Invoice("INV-1", 105m)));
            Assert.Equal(Simply.Domain.Utility.SimplyLanguage.Instance.GetString("NET_BBIntegration", "TAX_CUSTEXEMPT"), LastDetails());

            Execute("DELETE FROM tCustTax");
            Execute("UPDATE tTaxDtl SET dPercent = 7");
            Assert.Null(transformer.CreateCompositeModel(remote.Invoice("INV-2", 105m)));
            Assert.Equal(Simply.Domain.Utility.SimplyLanguage.Instance.GetString("NET_BBIntegration", "TAX_NOMATCH"), LastDetails());
            Assert.Equal(2, SDataLogger.Instance.GetFailCount());
        }

        [Fact]
        public void ForeignCurrencyNeedsMultiCurrencyAndThenMovesANewCustomerToIt()
        {
            RemoteCompany remote = RemoteCompany.SetUp();
            Execute("INSERT INTO tCurrncy (lId, sCode, sName, nDecPlace) VALUES (2, 'USD', 'US Dollars', 2)");
            Execute("INSERT INTO tExchRat (lCurrncyId, dtDate, dExchRate) VALUES (2, '2024-01-01', 1.30), (2, '2024-02-25', 1.35)");
            IFeedEntryTransformer transformer = new GCRMSalesInvoiceFeedHandler().Transformer;
            salesInvoiceTypeFeedEntry invoice = remote.Invoice("INV-1", 105m);
            invoice.currency = "USD";

            Assert.Null(transformer.CreateCompositeModel(invoice));
            Assert.Equal(Simply.Domain.Utility.SimplyLanguage.Instance.GetString("NET_BBIntegration", "INVOICE_CURRENCY_NOTON"), LastDetails());

            CompOther.Instance.UseMultiCurr = true;
            SimplyCompositeModel model = transformer.CreateCompositeModel(invoice);
            Assert.True(model.SaveSimplyModel());

            Assert.True(Logged(string.Format(Simply.Domain.Utility.SimplyLanguage.Instance.GetString("NET_BBIntegration", "CURRENCY_RATEUSED"), 1.35)));
            Assert.Equal(2, Convert.ToInt32(Scalar("SELECT lCurrncyId FROM tCustomr")));
            Assert.Equal(1.35, Convert.ToDouble(Scalar("SELECT dExchRate FROM tSalInv")));
        }

        [Fact]
        public void UpdatedInvoiceRewritesItsRecordUnlessCardProcessingAuthorizedIt()
        {
            RemoteCompany remote = RemoteCompany.SetUp();
            GCRMSalesInvoiceFeedHandler handler = new GCRMSalesInvoiceFeedHandler();
            salesInvoiceTypeFeedEntry invoice = remote.Invoice("INV-1", 105m);
            SimplyCompositeModel posted = Sync(handler, invoice, 150);

            invoice.salesInvoiceLines[0].quantity = 3m;
            invoice.salesInvoiceLines[0].netTotal = 150m;
            invoice.taxAmounts[0].amount = 7.5m;
            invoice.grossTotal = 157.5m;
            Assert.True(Update(handler, invoice));

            Assert.Equal(1, Convert.ToInt32(Scalar("SELECT COUNT(*) FROM tSalInv")));
            Assert.Equal(157.5, Convert.ToDouble(Scalar("SELECT dTotal FROM tSalInv WHERE lId = ?", posted.Id)));
            Assert.Equal(SDataSyncInfo.SDataAction.Updated, SDataLogger.Instance.Loggings.Last().ActionType);

            Execute("UPDATE tCompany SET sMerchantId = 'M1', sMerchantKey = 'K1'");
            Execute("UPDATE tSalInv SET sAuthCode = 'A100'");
            invoice.grossTotal = 105m;
            invoice.salesInvoiceLines[0].netTotal = 100m;
            invoice.taxAmounts[0].amount = 5m;
            Assert.False(Update(handler, invoice));
            Assert.True(Logged(Simply.Domain.Utility.SimplyLanguage.Instance.GetString("NET_BBIntegration", "TRANS_HAS_SPS_AUTH")));
            Assert.Equal(157.5, Convert.ToDouble(Scalar("SELECT dTotal FROM tSalInv WHERE lId = ?", posted.Id)));
        }

        /// <summary>Updates the local record from the entry as the sync engine does.</summary>
        private static bool Update(IFeedHandler handler, Sage.Common.Syndication.FeedEntry entry)
        {
            SimplyCompositeModel local = handler.FindLocalResourceByUUID(entry);
            SimplyCompositeModel changed = handler.Transformer.CreateCompositeModel(entry);
            changed.IsUpdate = true;
            changed.SetOriginalResourceKey(local);
            return changed.SaveSimplyModel();
        }

        [Fact]
        public void ReceiptWithoutDocumentIsSkippedAndOverpaymentBecomesADeposit()
        {
            RemoteCompany remote = RemoteCompany.SetUp();
            salesInvoiceTypeFeedEntry invoice = remote.Invoice("INV-1", 105m);
            Sync(new GCRMSalesInvoiceFeedHandler(), invoice, 150);
            GCRMReceiptsFeedHandler handler = new GCRMReceiptsFeedHandler();
            receiptTypeFeedEntry receipt = remote.Receipt("R-1", invoice.UUID, 105m);
            receipt.grossTotal = 130m;

            Assert.False(handler.SkipSync(receipt));
            SimplyCompositeModel model = Sync(handler, receipt, 223);

            Assert.Equal(25.0, Convert.ToDouble(Scalar("SELECT dDeposit FROM tRcptHdr WHERE lId = ?", model.Id)));
            Assert.True(Logged("25.0000 CAD"));
            receipt.originatorDocument = new salesInvoiceTypeFeedEntrySchema[0];
            Assert.True(handler.SkipSync(receipt));
        }
    }
}
