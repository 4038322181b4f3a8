/*
 * Adapter for the QuickBooks chart of accounts in the list import. It reports the entity's name as
 * FriendlyName. On the first GetContainerDataSet call it builds one Schema.ChartOfAccountDataSet,
 * and every later call on the same adapter returns that instance.
 */
using System.Data;
using RALNONOAdapter=Sage.DALRONO.RALNONO;


namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
    public class ChartOfAccountAdapter : ListDataAdapter
    {
        protected Schema.ChartOfAccountDataSet m_containerDataSet;
        public override string FriendlyName { get { return (QuickBooksEntities.ChartOfAccount.ToString()); } }

        #region Construct / ContainerDataSet and Table
        protected override DataSet GetContainerDataSet()
        {
            if (m_containerDataSet == null)
                m_containerDataSet = new Schema.ChartOfAccountDataSet();
            return (m_containerDataSet);
        }

        protected override RepresentativeQBTables[] GetEntityIdentifiers()
        {
            RepresentativeQBTables[] repTables = new RepresentativeQBTables[1];
            return (repTables);
        }
        #endregion
    }
}
