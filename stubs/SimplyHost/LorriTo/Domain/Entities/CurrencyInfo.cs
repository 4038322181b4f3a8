// Stand-in for the host accounting program's currencies (LorriTo.Domain.Entities): a currency of the
// company (table tCurrncy) and its exchange rates by date (table tExchRat).
using System;
using LorriTo.DataAccess.Support;
using LorriTo.Domain.Entities.Collections;
using LorriTo.Domain.Entities.Support;

namespace LorriTo.Domain.Entities
{
    [Serializable]
    [RowTable("tCurrncy")]
    public class CurrencyDHO : RowDHO
    {
        public string sCode = string.Empty;
        public string sName = string.Empty;
        public int nDecPlace = 2;
        public int lBankAcct;
    }

    public class CurrencyInfo : RowEntity<CurrencyDHO>
    {
        public int ID
        {
            get { return Row.lId; }
        }

        public string CurrCode
        {
            get { return Row.sCode; }
            set { Set("CurrCode", ref Row.sCode, value); }
        }

        public string Name
        {
            get { return Row.sName; }
            set { Set("Name", ref Row.sName, value); }
        }

        public int DecPlace
        {
            get { return Row.nDecPlace; }
            set { Set("DecPlace", ref Row.nDecPlace, value); }
        }

        /// <summary>The bank account of the currency's receipts; 0 for the company's linked one.</summary>
        public int BankAcct
        {
            get { return Row.lBankAcct; }
            set { Set("BankAcct", ref Row.lBankAcct, value); }
        }

        public bool IsHome
        {
            get { return Row.lId == CompOther.Instance.HomeCurrencyID; }
        }
    }

    [Serializable]
    [RowTable("tExchRat")]
    public class ExchRateDHO : RowDHO
    {
        public int lCurrncyId;
        public DateTime dtDate;
        public double dExchRate;
    }

    public class ExchRateRec : RowEntity<ExchRateDHO>
    {
        public int CurrencyID
        {
            get { return Row.lCurrncyId; }
            set { Set("CurrencyID", ref Row.lCurrncyId, value); }
        }

        public DateTime Date
        {
            get { return Row.dtDate; }
            set { Set("Date", ref Row.dtDate, value); }
        }

        public double ExchRate
        {
            get { return Row.dExchRate; }
            set { Set("ExchRate", ref Row.dExchRate, value); }
        }
    }

    public static class Currencies
    {
        /// <summary>The rate of the currency whose date is closest to the date; null when it has none.</summary>
        public static ExchRateRec GetClosestExchRateRec(CurrencyInfo currency, DateTime date)
        {
            ExchRateList rates = new ExchRateList();
            rates.Load(new RowFilter("lCurrncyId = ?", currency.ID));
            ExchRateRec closest = null;
            foreach (ExchRateRec rate in rates)
            {
                if (closest == null || Math.Abs((rate.Date - date).Ticks) < Math.Abs((closest.Date - date).Ticks))
                {
                    closest = rate;
                }
            }
            return closest;
        }
    }
}
