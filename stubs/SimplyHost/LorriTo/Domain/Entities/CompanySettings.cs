// Stand-in for the host accounting program's company settings (LorriTo.Domain.Entities): the one row of
// table tCompany, seen as Company (card processing merchant), CompOther (currencies, invoicing-service
// settings) and LinkedAccounts (the accounts the ledgers post to). A setting is read from and written to
// the row at once.
using System;
using LorriTo.DataAccess.Support;
using LorriTo.Domain.Entities.Support;

namespace LorriTo.Domain.Entities
{
    [Serializable]
    [RowTable("tCompany")]
    public class CompanyDHO : RowDHO
    {
        public string sName = string.Empty;
        public int lHomeCurrncyId;
        public bool bUseMultiCurr;
        public int lBBUserId;
        public string sBBClientEmail = string.Empty;
        public bool bUseBBClientEmail;
        public string sMerchantId = string.Empty;
        public string sMerchantKey = string.Empty;
        public int lAcNdefRev;
        public int lAcNdefRevDept;
        public int lBankLnkRec;
        public int lBankLnkRecDept;
    }

    /// <summary>The row of the company's settings.</summary>
    public class CompanySettings : RowEntity<CompanyDHO>
    {
        public const int RowId = 1;

        public CompanySettings()
            : base(RowId)
        {
        }

        internal static CompanySettings Read()
        {
            CompanySettings settings = new CompanySettings();
            settings.Load();
            return settings;
        }

        internal static void Write(Action<CompanyDHO> change)
        {
            CompanySettings settings = Read();
            change(settings.Row);
            settings.MarkAsDirty();
            settings.Save();
        }

        internal CompanyDHO Values
        {
            get { return Row; }
        }
    }

    public class Company
    {
        private static readonly Company s_instance = new Company();

        public static Company Instance
        {
            get { return s_instance; }
        }

        public string Name
        {
            get { return CompanySettings.Read().Values.sName; }
        }

        public string MerchantId
        {
            get { return CompanySettings.Read().Values.sMerchantId; }
            set { CompanySettings.Write(row => row.sMerchantId = value); }
        }

        public string MerchantKey
        {
            get { return CompanySettings.Read().Values.sMerchantKey; }
            set { CompanySettings.Write(row => row.sMerchantKey = value); }
        }
    }

    public class CompOther
    {
        private static readonly CompOther s_instance = new CompOther();

        public static CompOther Instance
        {
            get { return s_instance; }
        }

        public int HomeCurrencyID
        {
            get { return CompanySettings.Read().Values.lHomeCurrncyId; }
        }

        public bool UseMultiCurr
        {
            get { return CompanySettings.Read().Values.bUseMultiCurr; }
            set { CompanySettings.Write(row => row.bUseMultiCurr = value); }
        }

        /// <summary>The SData node of the invoicing-service account.</summary>
        public int BillingBossUserId
        {
            get { return CompanySettings.Read().Values.lBBUserId; }
            set { CompanySettings.Write(row => row.lBBUserId = value); }
        }

        public string BBClientEmail
        {
            get { return CompanySettings.Read().Values.sBBClientEmail; }
            set { CompanySettings.Write(row => row.sBBClientEmail = value); }
        }

        public bool UseBBClientEmail
        {
            get { return CompanySettings.Read().Values.bUseBBClientEmail; }
            set { CompanySettings.Write(row => row.bUseBBClientEmail = value); }
        }
    }

    public class LinkedAccounts
    {
        private static readonly LinkedAccounts s_instance = new LinkedAccounts();

        public static LinkedAccounts Instance
        {
            get { return s_instance; }
        }

        /// <summary>The default revenue account of sales.</summary>
        public IAcctNum AcNdefRev
        {
            get
            {
                CompanyDHO row = CompanySettings.Read().Values;
                return AcctNum.Create(row.lAcNdefRev, row.lAcNdefRevDept);
            }
            set { CompanySettings.Write(row => { row.lAcNdefRev = value.AcctNumAsID; row.lAcNdefRevDept = DeptOf(value); }); }
        }

        /// <summary>The bank account of receipts.</summary>
        public IAcctNum BankLinkedReceivable
        {
            get
            {
                CompanyDHO row = CompanySettings.Read().Values;
                return AcctNum.Create(row.lBankLnkRec, row.lBankLnkRecDept);
            }
            set { CompanySettings.Write(row => { row.lBankLnkRec = value.AcctNumAsID; row.lBankLnkRecDept = DeptOf(value); }); }
        }

        private static int DeptOf(IAcctNum account)
        {
            AcctNumDeptID withDept = account as AcctNumDeptID;
            return withDept == null ? 0 : withDept.DeptID;
        }
    }
}
