// Example: the host's part of the invoicing-service sync (008). It opens the company (made with a few
// customers, a tax code, an invoice and a receipt when it is new), logs in through the setup dialog's model
// BillingBossSyncSetupModel against the SData stand-in server (stubs/SDataServer, started first, see
// README.md; BBSData.ini points the sync at it), runs the sync with a progress that prints, and prints the
// sync log (SDataLogger) and its counts.
//   BillingBossSync.exe [email] [password]
using System;
using System.ComponentModel;
using System.Configuration;
using System.Reflection;
using System.Runtime.ExceptionServices;
using LorriTo.Common.Interfaces;
using LorriTo.DataAccess;
using LorriTo.Domain.Entities;
using LorriTo.Domain.Entities.Collections;
using Sage.DALRONO.RALNONO.Framework.DataAccess;
using Simply.Domain;
using Simply.Domain.Journals.APARJournals.ARJournals;
using Simply.Domain.Journals.DataMapping;
using Simply.Domain.Utility;
using Simply.SData;
using Simply.SData.BillingBoss;
using Simply.SData.Utility;

namespace BillingBossSync
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            ConnectionParameters company = new ConnectionParameters(ConfigurationManager.AppSettings["Server"],
                ConfigurationManager.AppSettings["Database"], ConfigurationManager.AppSettings["User"], ConfigurationManager.AppSettings["Password"]);
            ConnectionManager.Instance.CreateCompany(company, ConnectionManager.SchemaFile);
            CustomerList customers = new CustomerList();
            customers.LoadAll();
            if (customers.Count == 0)
            {
                AddCompanyRecords();
                customers.LoadAll();
            }
            Console.WriteLine("Company {0}: {1} customers", company.Database, customers.Count);

            MessageAlert alert = new MessageAlert();
            SimplySystem.Instance.AlertInstance = alert;
            BillingBossSyncSetupModel setup = BillingBossSyncSetupModel.Instance;
            setup.Initialize();
            setup.Login = args.Length > 0 ? args[0] : "ann@example.com";
            setup.Password = args.Length > 1 ? args[1] : "secret";
            CancelEventArgs ok = new CancelEventArgs();
            setup.OnOKClicked(null, ok);
            foreach (SimplyMessageWrapper message in alert.Messages)
                Console.WriteLine("alert: {0}", message.Message.Message);
            if (ok.Cancel)
            {
                Console.WriteLine("Login of {0} refused", setup.Login);
                return 1;
            }
            Console.WriteLine("Logged in as {0}; invoicing-service node {1}", setup.Login, CompOther.Instance.BillingBossUserId);

            SDataLogger.Instance.ClearLogging();
            alert.Messages.Clear();
            setup.SynchronizeWithProgress(new ConsoleProgress(setup.GetSyncTaskList()));
            foreach (SimplyMessageWrapper message in alert.Messages)
                Console.WriteLine("alert: {0}", message.Message.Message);

            Console.WriteLine("Sync log:");
            foreach (SDataLogger.SDataLogLine line in SDataLogger.Instance.Loggings)
                Console.WriteLine(string.Format("  {0,-11} {1,-9} {2,-14} {3,-8} {4}", line.LoggingLevel, line.LoggingTypeText, line.RecordNumber, line.ActionText, line.Details).TrimEnd());
            Console.WriteLine("Synced: {0} customers, {1} taxes, {2} invoices, {3} receipts; {4} failed",
                SDataLogger.Instance.GetCount(SDataSyncInfo.SDataType.Customer), SDataLogger.Instance.GetCount(SDataSyncInfo.SDataType.Tax),
                SDataLogger.Instance.GetCount(SDataSyncInfo.SDataType.Invoice), SDataLogger.Instance.GetCount(SDataSyncInfo.SDataType.Receipt),
                SDataLogger.Instance.GetFailCount());
            SDataUUIDList links = new SDataUUIDList();
            links.LoadAll();
            Console.WriteLine("Links of the company's records: {0}", links.Count);
            return 0;
        }

        /// <summary>What the company holds before its first sync: two customers, tax code G (GST 5%), and
        /// an invoice of Birch Bakery that a cheque paid.</summary>
        private static void AddCompanyRecords()
        {
            Customer acme = new Customer { Name = "Acme Hardware", City = "Vancouver", ProvState = "BC" };
            acme.Save();
            Customer birch = new Customer { Name = "Birch Bakery", City = "Victoria", ProvState = "BC" };
            birch.Save();
            TaxAuth gst = new TaxAuth { Name = "GST" };
            gst.Save();
            TaxCode code = new TaxCode { Code = "G", Description = "GST" };
            code.Save();
            new TaxCodeDetail { TaxCodeID = code.ID, TaxAuthID = gst.Id, Percent = 5 }.Save();

            SalesDataContainer invoice = new SalesDataContainer { VenCusId = birch.ID, Name = birch.Name, InvoiceNum = "L-500",
                Date = new DateTime(2024, 2, 20), TotalAmount = 42, AccountNum = LinkedAccounts.Instance.AcNdefRev.AcctNumAsID };
            invoice.DCSalPurDetailLines.Add(new DCSalDetailLine { Description = "Flour", Quantity = 4, Price = 10, Amount = 40, TaxCodeID = code.ID,
                AcctNum = invoice.AccountNum });
            invoice.DCTaxTotalLines.Add(new DCTaxTotalLine { TaxAuthID = gst.Id, TaxAmount = 2 });
            new SalesModel { Container = invoice }.PostJournal(new GridValidEventArgs());

            ReceiptsDataContainer receipt = new ReceiptsDataContainer { VenCusId = birch.ID, Name = birch.Name, ReceiptNumber = "C-77",
                Date = new DateTime(2024, 2, 27), TotalAmount = 42, AccountNum = LinkedAccounts.Instance.BankLinkedReceivable.AcctNumAsID };
            receipt.DCPmtRcptDetailLines.Add(new DCPmtRcptLine { Number = "L-500", Amount = 42 });
            new ReceiptModel { Container = receipt }.PostJournal(new GridValidEventArgs());
        }
    }

    /// <summary>The progress of the sync's tasks (a link pass and a sync pass for each kind), printed.</summary>
    public class ConsoleProgress : IProgress
    {
        private readonly System.Collections.IList m_tasks;

        public ConsoleProgress(System.Collections.IList tasks)
        {
            m_tasks = tasks;
        }

        public bool IsAborted
        {
            get { return false; }
        }

        public void SetProgress(int taskIndex, int progress)
        {
            if (progress != 1000 || taskIndex / 2 >= m_tasks.Count)
                return;
            SDataSyncTaskPair pair = (SDataSyncTaskPair)m_tasks[taskIndex / 2];
            Console.WriteLine("  {0}: {1} done", pair.Linker.StatusText, taskIndex % 2 == 0 ? "link pass" : "sync pass");
        }

        /// <summary>Runs the method here, as a progress screen runs it on its own thread: its exception
        /// reaches the caller as it was thrown.</summary>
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
