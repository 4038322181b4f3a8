using System.Data;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema
{
    /// <summary>
    /// The customer types read from the company file (table CustomerType).
    /// </summary>
    public class CustomerTypeDataSet : DataSet
    {
        public CustomerTypeDataSet() : base("CustomerTypeDataSet")
        {
            ListTables.Add(this, "CustomerType",
                "Key", typeof(int), "nKey",
                "Name", typeof(string), "sName",
                "Parent", typeof(int), "kParent",
                "InActive", typeof(string), "bInactive");
        }
    }
}
