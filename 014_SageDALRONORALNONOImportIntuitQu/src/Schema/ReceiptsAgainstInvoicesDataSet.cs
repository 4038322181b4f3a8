namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema
{
    /// <summary>
    /// The customer payments, with the invoices they pay: the tables of the InvoicesDataSet.
    /// </summary>
    public class ReceiptsAgainstInvoicesDataSet : InvoicesDataSet
    {
        public ReceiptsAgainstInvoicesDataSet()
        {
            this.DataSetName = "ReceiptsAgainstInvoicesDataSet";
        }
    }
}
