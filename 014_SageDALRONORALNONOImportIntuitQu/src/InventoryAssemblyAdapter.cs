/*
 * Transaction adapter for QuickBooks inventory assemblies. SetFilters builds a fresh
 * Schema.InventoryAssemblyDataSet on each call and passes it to the base class, along with
 * criteria that keep only assembly transactions.
 */
using System;
using RALNONOAdapter = Sage.DALRONO.RALNONO;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
    public class InventoryAssemblyAdapter : TransactionAdapter
    {

        #region Member Variables

        private Schema.InventoryAssemblyDataSet inventoryAssemblyDataSet;
        #endregion

        #region Overriden Properties
        public override string FriendlyName
        {
            get
            {
                return QuickBooksEntities.InventoryAssembly.ToString();
            }
        }
        #endregion

        #region Set Filter
        /// <summary>
        /// This method set the filter and filter Dataset
        /// </summary>
        protected override void SetFilters()
        {
            inventoryAssemblyDataSet = new Schema.InventoryAssemblyDataSet();
            string criteria;
            // With the enum member Assembly this gives TransactionType = 'Assembly', the value
            // quoted as a string literal.
            criteria = String.Format("TransactionType = '{0}'",RepresentativeQBTransactionTypes.Assembly.ToString());

            FilterDataSet = inventoryAssemblyDataSet;
            FilterCriteria = criteria;
        }
        #endregion
    }
}
