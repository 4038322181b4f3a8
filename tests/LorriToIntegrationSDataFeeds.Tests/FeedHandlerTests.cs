using System;
using LorriTo.DataTypes;
using LorriTo.Domain.Entities;
using LorriTo.Integration.SData.Feeds;
using LorriTo.Integration.SData.Feeds.GCRM;
using Simply.Domain.Journals.DataMapping;
using Simply.Domain.Utility;
using Simply.SData.Utility;
using Xunit;

namespace LorriToIntegrationSDataFeeds.Tests
{
    /// <summary>Each feed handler turns a remote entry into its local record, and finds the local record again.</summary>
    public class FeedHandlerTests : CompanyTest
    {
        public FeedHandlerTests(CompanyFixture fixture)
            : base(fixture)
        {
        }

        [Fact]
        public void TradingAccountBecomesCustomerAndCustomerBecomesEntry()
        {
            GCRMTradingAccountFeedHandler handler = new GCRMTradingAccountFeedHandler();
            tradingAccountTypeFeedEntry remote = Remote(new tradingAccountTypeFeedEntry { name = "Acme Hardware", customerSupplierFlag = "Customer" }, "tradingAccounts");

            SimplyCompositeModel model = Sync(handler, RemoteCompany.OverTheWire(remote), 50);

            Customer customer = new Customer(model.Id);
            Assert.True(customer.Load());
            Assert.Equal("Acme Hardware", customer.Name);
            Assert.Equal(1, SDataLogger.Instance.GetCount(SDataSyncInfo.SDataType.Customer));

            ICanHasUUID local = handler.FindLocalResourceByUnique(new tradingAccountTypeFeedEntry { name = "acme hardware" });
            Assert.Equal(customer.ID, local.Id);
            Assert.Equal(remote.UUID, local.PreferredUuid());
            tradingAccountTypeFeedEntry entry = (tradingAccountTypeFeedEntry)handler.Transformer.CreateFeedEntry((SimplyCompositeModel)local);
            Assert.Equal("Acme Hardware", entry.name);
        }

        [Fact]
        public void TaxCodeBecomesSDataTaxAndTaxBecomesEntry()
        {
            GCRMTaxFeedHandler handler = new GCRMTaxFeedHandler();
            taxCodeTypeFeedEntry remote = Remote(new taxCodeTypeFeedEntry { type = "PST", value = 7m, orderOfPrecedence = 2m }, "taxCodes");

            SimplyCompositeModel model = Sync(handler, RemoteCompany.OverTheWire(remote), 445);

            SDataTax tax = new SDataTax();
            Assert.True(tax.Load(model.Id));
            Assert.Equal("PST", tax.Name);
            Assert.Equal(7.0, tax.Rate);
            Assert.Equal(2, tax.Precedence);
            Assert.Equal(model.SDataUUID.NodeId, tax.NodeId);

            ICanHasUUID local = handler.FindLocalResourceByUnique(new taxCodeTypeFeedEntry { type = "PST", value = 7m, orderOfPrecedence = 2m });
            Assert.Equal(tax.ID, local.Id);
            taxCodeTypeFeedEntry entry = (taxCodeTypeFeedEntry)handler.Transformer.CreateFeedEntry((SimplyCompositeModel)local);
            Assert.Equal("PST", entry.type);
            Assert.Equal(7m, entry.value);
            Assert.Equal(2m, entry.orderOfPrecedence);
        }

        [Fact]
        public void SalesInvoiceIsPostedWithItsLinesTaxesAndAccounts()
        {
            RemoteCompany remote = RemoteCompany.SetUp();
            salesInvoiceTypeFeedEntry invoice = remote.Invoice("INV-1", 105m);

            SimplyCompositeModel model = Sync(new GCRMSalesInvoiceFeedHandler(), RemoteCompany.OverTheWire(invoice), 150);

            ITRec record = new ITRec(model.Id);
            Assert.True(record.Load());
            Assert.Equal("INV-1", record.InvoiceNum);
            Assert.Equal(105.0, record.Total);
            Assert.Equal(1060, Convert.ToInt32(Scalar("SELECT lAcct FROM tSalInv WHERE lId = ?", model.Id)));
            Assert.Equal(30, Convert.ToInt32(Scalar("SELECT nNetDays FROM tSalInv WHERE lId = ?", model.Id)));
            Assert.Equal("PO 77", Scalar("SELECT sAddInfo FROM tSalInv WHERE lId = ?", model.Id));
            Assert.Equal(remote.TaxCode.ID, Convert.ToInt32(Scalar("SELECT lTaxCode FROM tSalLine WHERE sDesc = 'Hammers'")));
            Assert.Equal(4020, Convert.ToInt32(Scalar("SELECT lAcct FROM tSalLine WHERE sDesc = 'Hammers'")));
            Assert.Equal(5.0, Convert.ToDouble(Scalar("SELECT dAmount FROM tSalTax WHERE lTaxAuth = ?", remote.TaxAuth.Id)));
            Assert.Equal(1, SDataLogger.Instance.GetCount(SDataSyncInfo.SDataType.Invoice));
        }

        [Fact]
        public void ReceiptIsPostedPayingItsInvoice()
        {
            RemoteCompany remote = RemoteCompany.SetUp();
            salesInvoiceTypeFeedEntry invoice = remote.Invoice("INV-2", 105m);
            Sync(new GCRMSalesInvoiceFeedHandler(), invoice, 150);

            SimplyCompositeModel model = Sync(new GCRMReceiptsFeedHandler(), RemoteCompany.OverTheWire(remote.Receipt("R-1", invoice.UUID, 105m)), 223);

            ReceiptHeader record = new ReceiptHeader(model.Id);
            Assert.True(record.Load());
            Assert.Equal("R-1", record.ReceiptNumber);
            Assert.Equal(105.0, record.Total);
            Assert.Equal("INV-2", Scalar("SELECT sInvNum FROM tRcptLine WHERE lHdrId = ?", model.Id));
            Assert.Equal(105.0, Convert.ToDouble(Scalar("SELECT dAmount FROM tRcptLine WHERE lHdrId = ?", model.Id)));
            Assert.Equal(1, SDataLogger.Instance.GetCount(SDataSyncInfo.SDataType.Receipt));
        }

        [Fact]
        public void JournalHandlerLoadsThePostedJournalWithTheAlertsPutBack()
        {
            RemoteCompany remote = RemoteCompany.SetUp();
            salesInvoiceTypeFeedEntry invoice = remote.Invoice("INV-3", 105m);
            Sync(new GCRMSalesInvoiceFeedHandler(), invoice, 150);
            IAlert alert = SimplySystem.Instance.AlertInstance;

            SimplyCompositeModel local = new GCRMSalesInvoiceFeedHandler().FindLocalResourceByUUID(invoice);

            SalesDataContainer container = Assert.IsType<SalesDataContainer>(local.Data);
            Assert.Equal("INV-3", container.InvoiceNum);
            Assert.Equal(2, container.DCSalPurDetailLines.Count);
            Assert.Equal(invoice.UUID, local.PreferredUuid());
            Assert.Same(alert, SimplySystem.Instance.AlertInstance);
            Assert.False(JournalAlert.Instance.UseDefaultReturn);

            ITRec record = new ITRec(local.Id);
            record.Load();
            record.Reversed = true;
            record.Save();
            Assert.Null(new GCRMSalesInvoiceFeedHandler().FindLocalResourceByUUID(invoice).Data);
        }

        [Fact]
        public void ResourceManagerGivesEachResourceKindItsHandler()
        {
            GCRMResourceManager manager = new GCRMResourceManager();
            Assert.IsType<GCRMTradingAccountFeedHandler>(manager.CreateFeedHandler(AbstractResourceKind.Customer));
            Assert.IsType<GCRMSalesInvoiceFeedHandler>(manager.CreateFeedHandler(AbstractResourceKind.SalesInvoice));
            Assert.IsType<GCRMReceiptsFeedHandler>(manager.CreateFeedHandler(AbstractResourceKind.Receipt));
            Assert.Equal("taxCodes", manager.CreateFeedHandler(AbstractResourceKind.Tax).ConcreteResourceKind);
            Assert.Throws<ArgumentException>(() => manager.CreateFeedHandler(AbstractResourceKind.Unknown));
        }
    }
}
