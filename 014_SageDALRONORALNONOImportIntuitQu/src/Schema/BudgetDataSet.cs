using System.Data;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema
{
    /// <summary>
    /// The budgets read from the company file (table Budget).
    /// </summary>
    public class BudgetDataSet : DataSet
    {
        public BudgetDataSet() : base("BudgetDataSet")
        {
            ListTables.Add(this, "Budget",
                "Key", typeof(int), "nKey",
                "Account", typeof(int), "kAcct",
                "CustomerJob", typeof(int), "kCustJob",
                "Year", typeof(int), "nYear",
                "Amount", typeof(decimal), "mAmount");
        }
    }
}
