using System.Data;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema
{
    /// <summary>
    /// The chart of accounts read from the company file (table ChartOfAccount).
    /// </summary>
    public class ChartOfAccountDataSet : DataSet
    {
        public ChartOfAccountDataSet() : base("ChartOfAccountDataSet")
        {
            ListTables.Add(this, "ChartOfAccount",
                "Key", typeof(int), "nKey",
                "Name", typeof(string), "sName",
                "AccountNumber", typeof(string), "sAcctNum",
                "AccountType", typeof(string), "sAcctType",
                "Parent", typeof(int), "kParent",
                "Description", typeof(string), "sDescr",
                "Balance", typeof(decimal), "mBalance",
                "InActive", typeof(string), "bInactive");
        }
    }
}
