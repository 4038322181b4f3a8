using System.Data;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema
{
    /// <summary>
    /// The payment settings (of the payment methods) read from the company file (table PaymentMethod).
    /// </summary>
    public class PaymentSettingsDataSet : DataSet
    {
        public PaymentSettingsDataSet() : base("PaymentSettingsDataSet")
        {
            ListTables.Add(this, "PaymentMethod",
                "Key", typeof(int), "nKey",
                "Name", typeof(string), "sName",
                "PaymentType", typeof(string), "sPayType",
                "DepositAccount", typeof(int), "kAcct");
        }
    }
}
