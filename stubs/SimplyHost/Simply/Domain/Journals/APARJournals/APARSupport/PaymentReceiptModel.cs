// Stand-in for the host accounting program's Simply.Domain.Journals.APARJournals.APARSupport.PaymentReceiptModel:
// the base of the payments and receipts journals: the look-up of a posted receipt.
using LorriTo.DataAccess.Support;
using LorriTo.Domain.Entities;
using LorriTo.Domain.Entities.Collections;
using Simply.Domain.Journals.DataMapping;

namespace Simply.Domain.Journals.APARJournals.APARSupport
{
    public abstract class PaymentReceiptModel : APARJournalModel
    {
        /// <summary>Loads the posted receipt (a loaded ReceiptHeader) into the journal. The two flags of the
        /// look-up screen change nothing here.</summary>
        public bool LoadLookupJournal(object header, bool forAdjusting, bool forReversing)
        {
            ReceiptHeader record = header as ReceiptHeader;
            if (record == null || record.IsAdded)
            {
                return false;
            }
            ReceiptHeaderDHO row = record.Values;
            ReceiptsDataContainer receipt = new ReceiptsDataContainer();
            receipt.VenCusId = row.lCusId;
            receipt.Name = row.sName;
            receipt.ReceiptNumber = row.sRcptNum;
            receipt.Date = row.dtDate;
            receipt.TotalAmount = row.dTotal;
            receipt.CurrencyID = row.lCurrncyId;
            receipt.ExchRate = row.dExchRate;
            receipt.Comment = row.sComment;
            receipt.PaidByCash = row.bCash;
            receipt.PaidByCreditCard = row.bCard;
            receipt.CreditCardName = row.sCardName;
            receipt.AccountNum = row.lAcct;
            receipt.DepartmentID = row.lDept;
            receipt.Address1 = row.sAddr1;
            receipt.Address2 = row.sAddr2;
            receipt.Address3 = row.sAddr3;
            receipt.Address4 = row.sAddr4;
            receipt.Address5 = row.sAddr5;

            ReceiptLineList lines = new ReceiptLineList();
            lines.Load(new RowFilter("lHdrId = ?", record.ID));
            foreach (ReceiptLine saved in lines)
            {
                DCPmtRcptLine line = new DCPmtRcptLine();
                line.Number = saved.Values.sInvNum;
                line.Amount = saved.Values.dAmount;
                line.Discount = saved.Values.dDisc;
                line.IsPrePayDep = saved.Values.bPrePay;
                receipt.DCPmtRcptDetailLines.Add(line);
            }
            Container = receipt;
            return true;
        }
    }
}
