namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema
{
    /// <summary>
    /// The sales orders: the tables of the TransactionDataSet.
    /// </summary>
    public class SalesOrderDataSet : TransactionDataSet
    {
        public SalesOrderDataSet()
        {
            this.DataSetName = "SalesOrderDataSet";
        }
    }
}
