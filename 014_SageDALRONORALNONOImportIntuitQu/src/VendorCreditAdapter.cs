/*
 * Selects vendor credit transactions for import into an invoices data set, and returns true for
 * HasTranLinksFrom.
 */
using Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
	/// <summary>
	/// Summary description for VendorCreditAdapter.
	/// </summary>
	internal class VendorCreditAdapter : TransactionAdapter
	{
		private InvoicesDataSet invoicesDataSet;

		public override string FriendlyName
		{
			get
			{
				return (QuickBooksEntities.VendorCredit).ToString();
			}
		}

		protected override bool HasTranLinksFrom
		{
			get
			{
				return true;
			}
		}

		#region Overrides
		/// <summary>
		/// A new data set is made on each call, and the filter text reads "TransactionType =
		/// 'VendCred'".
		/// </summary>
		protected override void SetFilters()
		{
			invoicesDataSet = new InvoicesDataSet();

			string filterCriteria = string.Format("TransactionType = '{0}'", RepresentativeQBTransactionTypes.VendCred.ToString());

			FilterDataSet = invoicesDataSet;
			FilterCriteria = filterCriteria;
		}
		#endregion
	}
}
