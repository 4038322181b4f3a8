using System;
using System.ComponentModel;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Runtime.ExceptionServices;
using LorriTo.Common.Interfaces;
using LorriTo.Domain.Entities;
using LorriTo.Integration.SData.Feeds.GCRM;
using Sage.Common.Syndication;
using Sage.Integration.Messaging.Model;
using Simply.Domain.Utility;
using Simply.SData;
using Simply.SData.BillingBoss;
using Simply.SData.Utility;
using Xunit;

namespace SimplySData.Tests
{
    /// <summary>
    /// Each test starts on a company without records or sync settings, and on an invoicing service of its own:
    /// the SData stand-in server on a free port of 127.0.0.1, with the account ann@example.com (dataset annco),
    /// that BBSData.ini points the sync at.
    /// </summary>
    [Collection("company")]
    public abstract class SyncTest : CompanyDatabaseTest, IDisposable
    {
        public const string Email = "ann@example.com";
        public const string Password = "secret";

        protected readonly SDataServer.SDataServer Server;
        protected readonly MessageAlert Alert = new MessageAlert();

        protected SyncTest(CompanyFixture fixture)
        {
            foreach (string table in new string[] { "tCustomr", "tCustShp", "tTaxAuth", "tTaxTax", "tTaxCode", "tTaxDtl", "tCustTax",
                "tSalInv", "tSalLine", "tSalTax", "tRcptHdr", "tRcptLine", "tSDataNode", "tSDataUUID", "tSDataDigest", "tSDataTax" })
            {
                Execute("DELETE FROM " + table);
            }
            Execute("UPDATE tCompany SET lBBUserId = 0, sBBClientEmail = '', bUseBBClientEmail = 0, lAcNdefRev = 4020, lBankLnkRec = 1060");
            SDataLogger.Instance.ClearLogging();
            SimplySystem.Instance.AlertInstance = Alert;

            TcpListener free = new TcpListener(IPAddress.Loopback, 0);
            free.Start();
            int port = ((IPEndPoint)free.LocalEndpoint).Port;
            free.Stop();
            Server = new SDataServer.SDataServer(port);
            Server.AddUser(Email, Password, "annco");
            Server.Start();
            File.WriteAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BBSData.ini"), "http://localhost:" + port + "/sdata/invoicing\n");
        }

        public void Dispose()
        {
            Server.Stop();
        }

        /// <summary>The service's URL of the account's records.</summary>
        protected string ServiceUrl
        {
            get { return "http://localhost:" + Server.Port + "/sdata/invoicing/crmErp/annco/"; }
        }

        /// <summary>The setup dialog's OK with the login; the model when it was taken, else null.</summary>
        protected static BillingBossSyncSetupModel Login(string email, string password)
        {
            BillingBossSyncSetupModel setup = new BillingBossSyncSetupModel();
            setup.Initialize();
            setup.Login = email;
            setup.Password = password;
            CancelEventArgs ok = new CancelEventArgs();
            setup.OnOKClicked(null, ok);
            return ok.Cancel ? null : setup;
        }

        /// <summary>Logs in and syncs, as the sync dialog does.</summary>
        protected static void Sync()
        {
            BillingBossSyncSetupModel setup = Login(Email, Password);
            Assert.NotNull(setup);
            SDataLogger.Instance.ClearLogging();
            setup.SynchronizeWithProgress(new Progress());
        }

        /// <summary>A record created on the invoicing service (POST), with the key the service gave it.</summary>
        protected T Post<T>(string kind, T entry) where T : FeedEntry, new()
        {
            SDataRequestProxy post = new SDataRequestProxy(new Uri(ServiceUrl + kind), entry, RequestVerb.Create);
            post.SetFromSession(Email, Password);
            T created = new T();
            Assert.Equal(HttpStatusCode.Created, post.RequestFeedEntry(created));
            return created;
        }

        protected void DeleteRemote(string kind, string key)
        {
            SDataRequestProxy delete = new SDataRequestProxy(new Uri(ServiceUrl + kind + "('" + key + "')"), (FeedEntry)null, RequestVerb.Delete);
            delete.SetFromSession(Email, Password);
            Assert.Equal(HttpStatusCode.OK, delete.RequestFeedEntry(new FeedEntry()));
        }

        protected T GetRemote<T>(string kind, string key) where T : FeedEntry, new()
        {
            SDataRequestProxy get = new SDataRequestProxy(new Uri(ServiceUrl + kind + "('" + key + "')"), (FeedEntry)null, RequestVerb.GET);
            get.SetFromSession(Email, Password);
            T entry = new T();
            Assert.Equal(HttpStatusCode.OK, get.RequestFeedEntry(entry));
            return entry;
        }

        protected tradingAccountTypeFeedEntry RemoteCustomer(string name, Guid uuid)
        {
            tradingAccountTypeFeedEntry customer = new tradingAccountTypeFeedEntry { name = name, customerSupplierFlag = "Customer" };
            customer.UUID = uuid;
            customer.Title = name;
            return Post("tradingAccounts", customer);
        }

        /// <summary>The service's GST (5%), and the company's tax code G of GST that its invoices map to.</summary>
        protected Guid RemoteTax()
        {
            TaxAuth gst = new TaxAuth { Name = "GST" };
            gst.Save();
            TaxCode code = new TaxCode { Code = "G", Description = "GST" };
            code.Save();
            new TaxCodeDetail { TaxCodeID = code.ID, TaxAuthID = gst.Id, Percent = 5 }.Save();
            taxCodeTypeFeedEntry tax = new taxCodeTypeFeedEntry { type = "GST", value = 5m, orderOfPrecedence = 1m };
            tax.UUID = Guid.NewGuid();
            return Post("taxCodes", tax).UUID;
        }

        /// <summary>An invoice of the customer: two hammers at 50.00 with GST.</summary>
        protected salesInvoiceTypeFeedEntry RemoteInvoice(string number, Guid customer, Guid tax)
        {
            salesInvoiceLineTypeFeedEntrySchema line = new salesInvoiceLineTypeFeedEntrySchema
            {
                text = "Hammers", quantity = 2m, initialPrice = 50m, actualPrice = 50m, netTotal = 100m,
                unitOfMeasure = new unitOfMeasureTypeFeedEntrySchema { description = "Each" },
                taxCodes = new taxCodeTypeFeedEntrySchema[] { Ref<taxCodeTypeFeedEntrySchema>(tax) }
            };
            salesInvoiceTypeFeedEntry invoice = new salesInvoiceTypeFeedEntry
            {
                reference2 = number, status = "Sent", date = new DateTime(2024, 3, 1), dueDate = new DateTime(2024, 3, 31), currency = "CAD",
                grossTotal = 105m, tradingAccount = Ref<tradingAccountTypeFeedEntrySchema>(customer),
                salesInvoiceLines = new salesInvoiceLineTypeFeedEntrySchema[] { line },
                taxAmounts = new taxAmountTypeFeedEntrySchema[] { new taxAmountTypeFeedEntrySchema { name = "GST", amount = 5m } }
            };
            invoice.Key = number;
            invoice.UUID = Guid.NewGuid();
            return Post("salesInvoices", invoice);
        }

        /// <summary>A cheque of the customer paying the invoice, not linked yet (no uuid).</summary>
        protected receiptTypeFeedEntry RemoteReceipt(string number, Guid customer, Guid invoice)
        {
            receiptTypeFeedEntry receipt = new receiptTypeFeedEntry
            {
                reference2 = number, description = "Cheque 1001", source = "cheque", date = new DateTime(2024, 3, 15), currency = "CAD",
                grossTotal = 105m, tradingAccount = Ref<tradingAccountTypeFeedEntrySchema>(customer),
                originatorDocument = new salesInvoiceTypeFeedEntrySchema[] { Ref<salesInvoiceTypeFeedEntrySchema>(invoice) },
                receiptLines = new receiptLineTypeFeedEntrySchema[]
                {
                    new receiptLineTypeFeedEntrySchema
                    {
                        grossTotal = 105m,
                        originatorDocument = new ReceiptOriginatorDocumentChoiceType { salesInvoice = Ref<salesInvoiceTypeFeedEntrySchema>(invoice) }
                    }
                }
            };
            receipt.Key = number;
            return Post("receipts", receipt);
        }

        private static T Ref<T>(Guid uuid) where T : FeedEntry, new()
        {
            T reference = new T();
            reference.UUID = uuid;
            return reference;
        }

        protected static int Count(string sql, params object[] values)
        {
            return Convert.ToInt32(Scalar(sql, values));
        }
    }

    /// <summary>The sync dialog's progress: it runs a domain method here, its exception reaching the caller as
    /// it was thrown (as the screen's invoke does).</summary>
    public class Progress : IProgress
    {
        public bool IsAborted { get; set; }

        public void SetProgress(int taskIndex, int progress)
        {
        }

        public object InvokeFromDomain(Delegate method, object[] args)
        {
            try
            {
                return method.DynamicInvoke(args);
            }
            catch (TargetInvocationException e)
            {
                ExceptionDispatchInfo.Capture(e.InnerException).Throw();
                throw;
            }
        }
    }
}
