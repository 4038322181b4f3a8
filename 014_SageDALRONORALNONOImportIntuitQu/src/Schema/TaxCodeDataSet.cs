using System.Data;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema
{
    /// <summary>
    /// The sales tax codes read from the company file (table TaxCode).
    /// </summary>
    public class TaxCodeDataSet : DataSet
    {
        public TaxCodeDataSet() : base("TaxCodeDataSet")
        {
            ListTables.Add(this, "TaxCode",
                "Key", typeof(int), "nKey",
                "Name", typeof(string), "sName",
                "Description", typeof(string), "sDescr",
                "Taxable", typeof(string), "bTaxable",
                "InActive", typeof(string), "bInactive");
        }
    }
}
