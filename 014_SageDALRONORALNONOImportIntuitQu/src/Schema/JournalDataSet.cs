namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema
{
    /// <summary>
    /// The journal entries, paychecks and payroll liability payments and adjustments: the tables of the TransactionDataSet.
    /// </summary>
    public class JournalDataSet : TransactionDataSet
    {
        public JournalDataSet()
        {
            this.DataSetName = "JournalDataSet";
        }
    }
}
