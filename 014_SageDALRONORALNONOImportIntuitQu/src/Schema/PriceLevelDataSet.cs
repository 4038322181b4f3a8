using System.Data;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema
{
    /// <summary>
    /// The price levels read from the company file (table PriceLevel).
    /// </summary>
    public class PriceLevelDataSet : DataSet
    {
        public PriceLevelDataSet() : base("PriceLevelDataSet")
        {
            ListTables.Add(this, "PriceLevel",
                "Key", typeof(int), "nKey",
                "Name", typeof(string), "sName",
                "Percent", typeof(decimal), "rPercent",
                "InActive", typeof(string), "bInactive");
        }
    }
}
