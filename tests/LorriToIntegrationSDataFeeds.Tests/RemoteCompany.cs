using System;
using System.Globalization;
using System.IO;
using LorriTo.Domain.Entities;
using LorriTo.Integration.SData.Feeds;
using LorriTo.Integration.SData.Feeds.GCRM;
using Sage.Common.Syndication;

namespace LorriToIntegrationSDataFeeds.Tests
{
    /// <summary>
    /// The records of a small company on the invoicing service: a customer, a tax, invoices and receipts, synced
    /// through the feed handlers; and the company's own tax code that matches the service's tax.
    /// </summary>
    public class RemoteCompany
    {
        public Guid Customer;
        public Guid Tax;
        public TaxCode TaxCode;
        public TaxAuth TaxAuth;

        /// <summary>The company's GST (5%) in tax code G; the service's GST and customer, synced.</summary>
        public static RemoteCompany SetUp()
        {
            RemoteCompany remote = new RemoteCompany();
            remote.TaxAuth = new TaxAuth { Name = "GST" };
            remote.TaxAuth.Save();
            remote.TaxCode = new TaxCode { Code = "G", Description = "GST" };
            remote.TaxCode.Save();
            new TaxCodeDetail { TaxCodeID = remote.TaxCode.ID, TaxAuthID = remote.TaxAuth.Id, Percent = 5 }.Save();

            taxCodeTypeFeedEntry tax = CompanyTest.Remote(new taxCodeTypeFeedEntry { type = "GST", value = 5m, orderOfPrecedence = 1m }, "taxCodes");
            CompanyTest.Sync(new GCRMTaxFeedHandler(), tax, 445);
            remote.Tax = tax.UUID;

            tradingAccountTypeFeedEntry customer = CompanyTest.Remote(new tradingAccountTypeFeedEntry { name = "Acme Hardware", customerSupplierFlag = "Customer" }, "tradingAccounts");
            CompanyTest.Sync(new GCRMTradingAccountFeedHandler(), customer, 50);
            remote.Customer = customer.UUID;
            return remote;
        }

        /// <summary>An invoice of two hammers at 50.00 with GST.</summary>
        public salesInvoiceTypeFeedEntry Invoice(string number, decimal grossTotal)
        {
            salesInvoiceLineTypeFeedEntrySchema line = new salesInvoiceLineTypeFeedEntrySchema
            {
                text = "Hammers",
                quantity = 2m,
                initialPrice = 50m,
                actualPrice = 50m,
                netTotal = 100m,
                unitOfMeasure = new unitOfMeasureTypeFeedEntrySchema { description = "Each" },
                taxCodes = new taxCodeTypeFeedEntrySchema[] { CompanyTest.Ref<taxCodeTypeFeedEntrySchema>(Tax) }
            };
            salesInvoiceTypeFeedEntry invoice = CompanyTest.Remote(new salesInvoiceTypeFeedEntry
            {
                reference2 = number,
                status = "Sent",
                date = new DateTime(2024, 3, 1),
                dueDate = new DateTime(2024, 3, 31),
                currency = "CAD",
                customerReference = "PO 77",
                grossTotal = grossTotal,
                tradingAccount = CompanyTest.Ref<tradingAccountTypeFeedEntrySchema>(Customer),
                salesInvoiceLines = new salesInvoiceLineTypeFeedEntrySchema[] { line },
                taxAmounts = new taxAmountTypeFeedEntrySchema[] { new taxAmountTypeFeedEntrySchema { name = "GST", amount = 5m } }
            }, "salesInvoices");
            invoice.Key = number;
            return invoice;
        }

        /// <summary>A cheque of the amount paying the invoice.</summary>
        public receiptTypeFeedEntry Receipt(string number, Guid invoice, decimal amount)
        {
            receiptTypeFeedEntry receipt = CompanyTest.Remote(new receiptTypeFeedEntry
            {
                reference2 = number,
                description = "Cheque 1001",
                source = "cheque",
                date = new DateTime(2024, 3, 15),
                currency = "CAD",
                grossTotal = amount,
                tradingAccount = CompanyTest.Ref<tradingAccountTypeFeedEntrySchema>(Customer),
                originatorDocument = new salesInvoiceTypeFeedEntrySchema[] { CompanyTest.Ref<salesInvoiceTypeFeedEntrySchema>(invoice) },
                receiptLines = new receiptLineTypeFeedEntrySchema[]
                {
                    new receiptLineTypeFeedEntrySchema
                    {
                        grossTotal = amount,
                        originatorDocument = new ReceiptOriginatorDocumentChoiceType { salesInvoice = CompanyTest.Ref<salesInvoiceTypeFeedEntrySchema>(invoice) }
                    }
                }
            }, "receipts");
            receipt.Key = number;
            return receipt;
        }

        /// <summary>The entry as it comes over the wire: written as Atom and read back.</summary>
        public static T OverTheWire<T>(T entry) where T : FeedEntry, new()
        {
            IFeedSerializer serializer = (IFeedSerializer)MediaTypeSerializer.CreateInstance(MediaType.Atom);
            using (MemoryStream stream = new MemoryStream())
            {
                serializer.SaveToStream(entry, stream, new SerializationSettings(CultureInfo.InvariantCulture), null);
                stream.Position = 0;
                T read = new T();
                serializer.LoadFromStream(read, stream);
                return read;
            }
        }
    }
}
