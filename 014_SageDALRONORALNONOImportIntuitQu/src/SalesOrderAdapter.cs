/*
 * Selects only sales order transactions for import into a sales order data set.
 */
using Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
	/// <summary>
	/// Summary description for SalesOrderAdapter.
	/// </summary>
	public class SalesOrderAdapter : TransactionAdapter
	{
		private SalesOrderDataSet salesOrderDataSet;

		public override string FriendlyName
		{
			get
			{
				return (QuickBooksEntities.SalesOrder).ToString();
			}
		}

		#region Overrides
		/// <summary>
		/// Builds a new data set on every call and stores it in FilterDataSet; the filter text
		/// comes out as "TransactionType = 'SalOrder'".
		/// </summary>
		protected override void SetFilters()
		{
			salesOrderDataSet = new SalesOrderDataSet();

			string filterCriteria = string.Format("TransactionType = '{0}'", RepresentativeQBTransactionTypes.SalOrder.ToString());

			FilterDataSet = salesOrderDataSet;
			FilterCriteria = filterCriteria;
		}
		#endregion
	}
}
