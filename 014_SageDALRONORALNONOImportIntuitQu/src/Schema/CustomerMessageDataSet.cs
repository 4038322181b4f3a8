using System.Data;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema
{
    /// <summary>
    /// The customer messages read from the company file (table CustomerMessage).
    /// </summary>
    public class CustomerMessageDataSet : DataSet
    {
        public CustomerMessageDataSet() : base("CustomerMessageDataSet")
        {
            ListTables.Add(this, "CustomerMessage",
                "Key", typeof(int), "nKey",
                "Message", typeof(string), "sName",
                "InActive", typeof(string), "bInactive");
        }
    }
}
