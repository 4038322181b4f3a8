// Stand-in for the host accounting program's receipts journal (Simply.Domain.Journals.APARJournals.
// ARJournals): it posts a receipt of a customer to its tables (ReceiptHeader and its lines): each line pays
// one of the customer's invoices; what the receipt holds beyond them is kept as a deposit. An adjustment
// rewrites the receipt it replaces, which keeps its id.
using System;
using LorriTo.DataAccess.Custom;
using LorriTo.DataAccess.Support;
using LorriTo.Domain.Entities;
using LorriTo.Domain.Entities.Collections;
using Simply.Domain.Journals.APARJournals.APARSupport;
using Simply.Domain.Journals.DataMapping;
using Simply.Domain.Utility;

namespace Simply.Domain.Journals.APARJournals.ARJournals
{
    public class ReceiptModel : PaymentReceiptModel
    {
        public ReceiptModel()
        {
            Container = new ReceiptsDataContainer();
        }

        /// <summary>The id of the receipt record (ReceiptHeader) the last posting wrote.</summary>
        public int NewChqHeaderId { get; private set; }

        /// <summary>Posts the receipt: it needs a customer, a number that the customer's other receipts don't
        /// have, and lines that pay invoices of the customer.</summary>
        public override bool PostJournal(GridValidEventArgs e)
        {
            ReceiptsDataContainer receipt = (ReceiptsDataContainer)Container;
            if (!e.IsValid || !CheckCustomer(receipt))
            {
                return false;
            }
            if (string.IsNullOrEmpty(receipt.ReceiptNumber))
            {
                Alert("JRN_NO_RECEIPTNUM");
                return false;
            }
            SDataDataService lookup = new SDataDataService();
            foreach (DCPmtRcptLine line in receipt.DCPmtRcptDetailLines)
            {
                if (!line.IsPrePayDep && lookup.GetInvoiceIdFromNameAndInvoiceNumber(receipt.VenCusId, line.Number) == 0)
                {
                    Alert("JRN_INVOICE_NOT_FOUND", line.Number);
                    return false;
                }
            }
            return SimplySystem.Instance.TransactionManager.DoTransaction(delegate { return Post(receipt); });
        }

        private bool Post(ReceiptsDataContainer receipt)
        {
            SDataDataService lookup = new SDataDataService();
            ReceiptHeader record = new ReceiptHeader();
            if (receipt.Adjusting)
            {
                record = new ReceiptHeader(lookup.GetReceiptHeaderIdFromNameAndRcptNumber(OriginalVenCusId, OriginalSourceNum));
                if (!record.Load())
                {
                    Alert("JRN_RECEIPT_NOT_FOUND", OriginalSourceNum);
                    return false;
                }
            }
            int sameNumber = lookup.GetReceiptHeaderIdFromNameAndRcptNumber(receipt.VenCusId, receipt.ReceiptNumber);
            if (sameNumber != 0 && sameNumber != record.ID)
            {
                Alert("JRN_DUP_RECEIPTNUM", receipt.ReceiptNumber);
                return false;
            }

            double paid = 0;
            foreach (DCPmtRcptLine line in receipt.DCPmtRcptDetailLines)
            {
                paid += line.Amount;
            }
            ReceiptHeaderDHO row = record.Values;
            row.lCusId = receipt.VenCusId;
            row.sName = receipt.Name;
            row.sRcptNum = receipt.ReceiptNumber;
            row.dtDate = receipt.Date;
            row.dTotal = receipt.TotalAmount;
            row.lCurrncyId = receipt.CurrencyID;
            row.dExchRate = receipt.ExchRate;
            row.sComment = receipt.Comment;
            row.bCash = receipt.PaidByCash;
            row.bCard = receipt.PaidByCreditCard;
            row.sCardName = receipt.CreditCardName;
            row.lAcct = receipt.AccountNum;
            row.lDept = receipt.DepartmentID;
            row.dDeposit = Math.Max(0, receipt.TotalAmount - paid);
            row.sAddr1 = receipt.Address1;
            row.sAddr2 = receipt.Address2;
            row.sAddr3 = receipt.Address3;
            row.sAddr4 = receipt.Address4;
            row.sAddr5 = receipt.Address5;
            record.Changed();
            record.Save();

            ReceiptLineList lines = new ReceiptLineList();
            lines.Load(new RowFilter("lHdrId = ?", record.ID));
            lines.MarkAsDeleted();
            int number = 0;
            foreach (DCPmtRcptLine line in receipt.DCPmtRcptDetailLines)
            {
                ReceiptLine saved = new ReceiptLine();
                saved.Values.lHdrId = record.ID;
                saved.Values.nLine = ++number;
                saved.Values.sInvNum = line.Number;
                saved.Values.dAmount = line.Amount;
                saved.Values.dDisc = line.Discount;
                saved.Values.bPrePay = line.IsPrePayDep;
                lines.Add(saved);
            }
            lines.Save();
            NewChqHeaderId = record.ID;
            return true;
        }
    }

    /// <summary>What the receivables journals do their own way.</summary>
    public class ARJournalDiff : APARJournalDiff
    {
        /// <summary>The currency's own bank account for a foreign currency that has one, else the company's
        /// linked bank account of receipts.</summary>
        public override IAcctNum GetDefaultBankAccount(CurrencyInfo currency)
        {
            if (!currency.IsHome && currency.BankAcct > 0)
            {
                return new AcctNum(currency.BankAcct);
            }
            return LinkedAccounts.Instance.BankLinkedReceivable;
        }

        /// <summary>An inactive customer is made active again so that the entry can post to it.</summary>
        public override void SetLedgerAvailable(int venCusId)
        {
            Customer customer = new Customer(venCusId);
            if (customer.Load() && customer.Inactive)
            {
                customer.Inactive = false;
                SimplySystem.Instance.TransactionManager.DoTransaction(delegate { customer.Save(); });
            }
        }
    }
}
