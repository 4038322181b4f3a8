namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema
{
    /// <summary>
    /// The inventory assembly builds: the tables of the TransactionDataSet.
    /// </summary>
    public class InventoryAssemblyDataSet : TransactionDataSet
    {
        public InventoryAssemblyDataSet()
        {
            this.DataSetName = "InventoryAssemblyDataSet";
        }
    }
}
