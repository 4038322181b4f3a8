/*
 * Supplies the Budget entity to the ListDataAdapter base. It provides a display name, a
 * BudgetDataSet container that is created lazily, and a single identifier,
 * RepresentativeQBTables.Budget.
 */
namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
    /// <summary>
    /// Class to simplify interaction with QuickBooks Budget.
    /// </summary>
    public class BudgetAdapter : ListDataAdapter
    {
        protected Schema.BudgetDataSet containerDataSet;

        public override string FriendlyName
        {
            get
            {
                return QuickBooksEntities.Budget.ToString();
            }
        }

        protected override System.Data.DataSet GetContainerDataSet()
        {
            // The container is built on the first call and reused afterward, so every caller
            // shares the same dataset instance.
            if(containerDataSet == null)
                containerDataSet = new Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema.BudgetDataSet();

            return containerDataSet;
        }

        protected override RepresentativeQBTables[] GetEntityIdentifiers()
        {
            // Budget maps to exactly one QuickBooks table.
            RepresentativeQBTables[] rgTables = new RepresentativeQBTables[1];
            rgTables[0] = RepresentativeQBTables.Budget;

            return rgTables;
        }
    }
}
