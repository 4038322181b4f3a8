using System.Data;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema
{
    /// <summary>
    /// The shipping methods read from the company file (table ShipVia).
    /// </summary>
    public class ShipViaDataSet : DataSet
    {
        public ShipViaDataSet() : base("ShipViaDataSet")
        {
            ListTables.Add(this, "ShipVia",
                "Key", typeof(int), "nKey",
                "Name", typeof(string), "sName",
                "InActive", typeof(string), "bInactive");
        }
    }
}
