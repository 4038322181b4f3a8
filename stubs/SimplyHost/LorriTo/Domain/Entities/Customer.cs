// Stand-in for the host accounting program's customer records (LorriTo.Domain.Entities): a customer of the
// receivables ledger as a list record, a ledger record and a receivables/payables ledger record, all over
// table tCustomr.
using System;
using LorriTo.DataAccess.Support;
using LorriTo.Domain.Entities.Support;

namespace LorriTo.Domain.Entities
{
    /// <summary>A postal address.</summary>
    public interface IAddress
    {
        string Street1 { get; }
        string Street2 { get; }
        string City { get; }
        string ProvState { get; }
        string Country { get; }
        string PostalZip { get; }
    }

    [Serializable]
    [RowTable("tCustomr")]
    public class CustomerDHO : StampedRowDHO
    {
        public string sName = string.Empty;
        public string sStreet1 = string.Empty;
        public string sStreet2 = string.Empty;
        public string sCity = string.Empty;
        public string sProvState = string.Empty;
        public string sCountry = string.Empty;
        public string sPostalZip = string.Empty;
        public int lCurrncyId;
        public int lTaxCode;
        public short nNetDays;
        public int lDefAcct;
        public int lDefDept;
        public bool bInactive;
    }

    /// <summary>A record of a ledger's list: its id, name and whether it is inactive.</summary>
    public abstract class ListRec : StampedRowEntity<CustomerDHO>
    {
        protected ListRec()
        {
        }

        protected ListRec(int id)
            : base(id)
        {
        }

        public int ID
        {
            get { return Row.lId; }
        }

        public string Name
        {
            get { return Row.sName; }
            set { Set("Name", ref Row.sName, value); }
        }

        public bool Inactive
        {
            get { return Row.bInactive; }
            set { Set("Inactive", ref Row.bInactive, value); }
        }
    }

    public abstract class Ledger : ListRec
    {
        protected Ledger()
        {
        }

        protected Ledger(int id)
            : base(id)
        {
        }
    }

    /// <summary>A record of the receivables (or payables) ledger: address, currency, tax code, terms and
    /// default account.</summary>
    public abstract class APARLedger : Ledger, IAddress
    {
        protected APARLedger()
        {
        }

        protected APARLedger(int id)
            : base(id)
        {
        }

        public string Street1
        {
            get { return Row.sStreet1; }
            set { Set("Street1", ref Row.sStreet1, value); }
        }

        public string Street2
        {
            get { return Row.sStreet2; }
            set { Set("Street2", ref Row.sStreet2, value); }
        }

        public string City
        {
            get { return Row.sCity; }
            set { Set("City", ref Row.sCity, value); }
        }

        public string ProvState
        {
            get { return Row.sProvState; }
            set { Set("ProvState", ref Row.sProvState, value); }
        }

        public string Country
        {
            get { return Row.sCountry; }
            set { Set("Country", ref Row.sCountry, value); }
        }

        public string PostalZip
        {
            get { return Row.sPostalZip; }
            set { Set("PostalZip", ref Row.sPostalZip, value); }
        }

        /// <summary>The ledger's currency; 0 stands for the home currency.</summary>
        public int CurrencyID
        {
            get { return Row.lCurrncyId != 0 ? Row.lCurrncyId : CompOther.Instance.HomeCurrencyID; }
            set { Set("CurrencyID", ref Row.lCurrncyId, value); }
        }

        public CurrencyInfo Currency
        {
            get
            {
                CurrencyInfo currency = new CurrencyInfo();
                currency.Load(CurrencyID);
                return currency;
            }
        }

        public int TaxCodeID
        {
            get { return Row.lTaxCode; }
            set { Set("TaxCodeID", ref Row.lTaxCode, value); }
        }

        public short NetDay
        {
            get { return Row.nNetDays; }
            set { Set("NetDay", ref Row.nNetDays, value); }
        }

        /// <summary>The revenue account of the ledger's sales; an account of 0 when there is none.</summary>
        public IAcctNum DefaultAccount
        {
            get { return AcctNum.Create(Row.lDefAcct, Row.lDefDept); }
            set
            {
                Set("DefaultAccount", ref Row.lDefAcct, value.AcctNumAsID);
                Set("DefaultDepartment", ref Row.lDefDept, value is AcctNumDeptID ? ((AcctNumDeptID)value).DeptID : 0);
            }
        }
    }

    public class Customer : APARLedger
    {
        public Customer()
        {
        }

        public Customer(int id)
            : base(id)
        {
        }
    }
}
