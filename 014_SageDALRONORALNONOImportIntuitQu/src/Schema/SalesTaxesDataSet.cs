using System.Data;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema
{
    /// <summary>
    /// The sales tax items read from the company file (table SalesTax).
    /// </summary>
    public class SalesTaxesDataSet : DataSet
    {
        public SalesTaxesDataSet() : base("SalesTaxesDataSet")
        {
            ListTables.Add(this, "SalesTax",
                "Key", typeof(int), "nKey",
                "Name", typeof(string), "sName",
                "Description", typeof(string), "sDescr",
                "Rate", typeof(decimal), "rRate",
                "Agency", typeof(int), "kVendor",
                "InActive", typeof(string), "bInactive");
        }
    }
}
