// Stand-in for the host accounting program's receipts (LorriTo.Domain.Entities): the receipt record
// ReceiptHeader (table tRcptHdr) with its lines, the invoices it pays (tRcptLine). The receipts journal
// (Simply.Domain.Journals.APARJournals.ARJournals.ReceiptModel) writes them.
using System;
using LorriTo.DataAccess.Support;
using LorriTo.Domain.Entities.Support;

namespace LorriTo.Domain.Entities
{
    [Serializable]
    [RowTable("tRcptHdr")]
    public class ReceiptHeaderDHO : StampedRowDHO
    {
        public int lCusId;
        public string sName = string.Empty;
        public string sRcptNum = string.Empty;
        public DateTime? dtDate;
        public double dTotal;
        public int lCurrncyId;
        public double dExchRate = 1;
        public string sComment = string.Empty;
        public bool bCash;
        public bool bCard;
        public string sCardName = string.Empty;
        public int lAcct;
        public int lDept;
        public double dDeposit;
        public string sAddr1 = string.Empty;
        public string sAddr2 = string.Empty;
        public string sAddr3 = string.Empty;
        public string sAddr4 = string.Empty;
        public string sAddr5 = string.Empty;
        public string sAuthCode = string.Empty;
    }

    public class ReceiptHeader : StampedRowEntity<ReceiptHeaderDHO>
    {
        public ReceiptHeader()
        {
        }

        public ReceiptHeader(int id)
            : base(id)
        {
        }

        public int ID
        {
            get { return Row.lId; }
        }

        public int CustomerID
        {
            get { return Row.lCusId; }
        }

        public string ReceiptNumber
        {
            get { return Row.sRcptNum; }
        }

        public double Total
        {
            get { return Row.dTotal; }
        }

        /// <summary>The columns, for the receipts journal that writes them (it marks the record changed).</summary>
        internal ReceiptHeaderDHO Values
        {
            get { return Row; }
        }

        internal void Changed()
        {
            MarkAsDirty();
        }
    }

    [Serializable]
    [RowTable("tRcptLine")]
    public class ReceiptLineDHO : RowDHO
    {
        public int lHdrId;
        public int nLine;
        public string sInvNum = string.Empty;
        public double dAmount;
        public double dDisc;
        public bool bPrePay;
    }

    public class ReceiptLine : RowEntity<ReceiptLineDHO>
    {
        internal ReceiptLineDHO Values
        {
            get { return Row; }
        }
    }
}
