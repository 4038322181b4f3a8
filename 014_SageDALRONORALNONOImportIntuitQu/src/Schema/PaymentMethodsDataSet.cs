using System.Data;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema
{
    /// <summary>
    /// The payment methods read from the company file (table PaymentMethod).
    /// </summary>
    public class PaymentMethodsDataSet : DataSet
    {
        public PaymentMethodsDataSet() : base("PaymentMethodsDataSet")
        {
            ListTables.Add(this, "PaymentMethod",
                "Key", typeof(int), "nKey",
                "Name", typeof(string), "sName",
                "PaymentType", typeof(string), "sPayType",
                "InActive", typeof(string), "bInactive");
        }
    }
}
