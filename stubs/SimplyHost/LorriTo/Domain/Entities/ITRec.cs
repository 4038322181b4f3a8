// Stand-in for the host accounting program's sales invoices (LorriTo.Domain.Entities): the invoice record
// ITRec (table tSalInv) with its lines (tSalLine) and tax totals (tSalTax). The sales journal
// (Simply.Domain.Journals.APARJournals.ARJournals.SalesModel) writes them.
using System;
using LorriTo.DataAccess.Support;
using LorriTo.Domain.Entities.Support;

namespace LorriTo.Domain.Entities
{
    [Serializable]
    [RowTable("tSalInv")]
    public class ITRecDHO : StampedRowDHO
    {
        public int lCusId;
        public string sName = string.Empty;
        public string sInvNum = string.Empty;
        public DateTime? dtDate;
        public double dTotal;
        public int lCurrncyId;
        public double dExchRate = 1;
        public string sComment = string.Empty;
        public string sAddInfo = string.Empty;
        public int lAcct;
        public int lDept;
        public short nNetDays;
        public string sAddr1 = string.Empty;
        public string sAddr2 = string.Empty;
        public string sAddr3 = string.Empty;
        public string sAddr4 = string.Empty;
        public string sAddr5 = string.Empty;
        public string sShipTo1 = string.Empty;
        public string sShipTo2 = string.Empty;
        public string sShipTo3 = string.Empty;
        public string sShipTo4 = string.Empty;
        public string sShipTo5 = string.Empty;
        public string sShipTo6 = string.Empty;
        public int lAddrId;
        public bool bReversed;
        public string sAuthCode = string.Empty;
    }

    public class ITRec : StampedRowEntity<ITRecDHO>
    {
        public ITRec()
        {
        }

        public ITRec(int id)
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

        public string InvoiceNum
        {
            get { return Row.sInvNum; }
        }

        public double Total
        {
            get { return Row.dTotal; }
        }

        /// <summary>True once the invoice was reversed.</summary>
        public bool Reversed
        {
            get { return Row.bReversed; }
            set { Set("Reversed", ref Row.bReversed, value); }
        }

        /// <summary>The columns, for the sales journal that writes them (it marks the record changed).</summary>
        internal ITRecDHO Values
        {
            get { return Row; }
        }

        internal void Changed()
        {
            MarkAsDirty();
        }
    }

    [Serializable]
    [RowTable("tSalLine")]
    public class ITRecLineDHO : RowDHO
    {
        public int lInvId;
        public int nLine;
        public string sDesc = string.Empty;
        public double dQty;
        public string sUnit = string.Empty;
        public double dPrice;
        public double dBasePrice;
        public double dAmount;
        public int lTaxCode;
        public int lAcct;
        public int lDept;
        public bool bFreight;
    }

    public class ITRecLine : RowEntity<ITRecLineDHO>
    {
        internal ITRecLineDHO Values
        {
            get { return Row; }
        }
    }

    [Serializable]
    [RowTable("tSalTax")]
    public class ITRecTaxDHO : RowDHO
    {
        public int lInvId;
        public int lTaxAuth;
        public double dAmount;
    }

    public class ITRecTax : RowEntity<ITRecTaxDHO>
    {
        internal ITRecTaxDHO Values
        {
            get { return Row; }
        }
    }
}
