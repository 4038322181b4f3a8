// Stand-in for the host accounting program's Simply.Domain.Journals.APARJournals: the journals of the
// receivables and payables ledgers: an entry of a customer (or vendor), an invoice, the invoice's
// look-up, and what differs between the two ledgers.
using LorriTo.Domain.Entities;
using LorriTo.Common;
using Simply.Domain.Journals.DataMapping;
using Simply.Domain.Utility;

namespace Simply.Domain.Journals.APARJournals
{
    public abstract class APARJournalModel : JournalModel
    {
        /// <summary>The customer of the entry an adjustment replaces.</summary>
        public int OriginalVenCusId { get; set; }

        /// <summary>The number of the entry an adjustment replaces.</summary>
        public string OriginalSourceNum { get; set; }

        /// <summary>Checks the customer of the entry; false after an alert.</summary>
        protected bool CheckCustomer(APARDataContainer container)
        {
            if (!new Customer(container.VenCusId).Load())
            {
                SimplySystem.Instance.AlertInstance.StopAlert(new SimplyMessage(SimplyMessageId.CUSTOM, "Journal", "JRN_NO_CUSTOMER"));
                return false;
            }
            return true;
        }

        protected static void Alert(string key, params object[] values)
        {
            string text = string.Format(SimplyLanguage.Instance.GetString("Journal", key), values);
            SimplySystem.Instance.AlertInstance.StopAlert(new SimplyMessage(SimplyMessageId.CUSTOM, text));
        }
    }

    public abstract class InvoiceModel : APARJournalModel
    {
        /// <summary>The id of the invoice record (ITRec) the last posting wrote.</summary>
        public int NewITRecId { get; protected set; }

        /// <summary>The posted invoice of the id; null when there is none.</summary>
        protected internal abstract InvoiceDataContainer LoadInvoice(int itRecId);
    }

    /// <summary>The invoice's look-up, and what a posting of it left: a credit note for the customer the
    /// invoice was moved from (the stand-in's postings make none).</summary>
    public class APARInvoiceUtil
    {
        private readonly InvoiceModel m_model;

        public APARInvoiceUtil(InvoiceModel model)
        {
            m_model = model;
            TaxRevision = TaxInfoCache.Instance.GetLatestTaxRevision();
            CreditNoteNumber = string.Empty;
        }

        public int TaxRevision { get; private set; }

        public string CreditNoteNumber { get; set; }

        public Money CreditNoteAmount { get; set; }

        /// <summary>Loads the posted invoice (ITRec) of the id into the journal; false when there is none.
        /// The two flags of the look-up screen change nothing here.</summary>
        public bool LoadLookupJournal(int itRecId, bool forAdjusting, bool forReversing)
        {
            InvoiceDataContainer container = m_model.LoadInvoice(itRecId);
            if (container == null)
            {
                return false;
            }
            m_model.Container = container;
            TaxRevision = TaxInfoCache.Instance.GetLatestTaxRevision();
            return true;
        }
    }

    /// <summary>What differs between the receivables and payables journals.</summary>
    public abstract class APARJournalDiff
    {
        /// <summary>The bank account of the ledger's payments in the currency.</summary>
        public abstract IAcctNum GetDefaultBankAccount(CurrencyInfo currency);

        /// <summary>Makes the customer (vendor) of the id available to post to.</summary>
        public abstract void SetLedgerAvailable(int venCusId);
    }
}
