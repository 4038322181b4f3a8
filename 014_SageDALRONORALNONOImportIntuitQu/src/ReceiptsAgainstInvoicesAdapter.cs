/*
 * Selects customer payment transactions, both regular and card, for import into a
 * receipts-against-invoices data set, and returns true for HasTranLinksFrom.
 */
using Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
	/// <summary>
	/// Summary description for ReceiptsAgainstInvoicesAdapter.
	/// </summary>
	public class ReceiptsAgainstInvoicesAdapter : TransactionAdapter
	{
		ReceiptsAgainstInvoicesDataSet receiptsInvoicesDataSet;

		public override string FriendlyName
		{
			get
			{
				return (QuickBooksEntities.ReceiptsAgainstInvoices).ToString(); ;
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
		/// Builds a new data set on every call and pairs it with a filter; enum ToString gives
		/// member names, so the text reads "TransactionType = 'CustPymt' OR TransactionType =
		/// 'CustCard'".
		/// </summary>
		protected override void SetFilters()
		{
			receiptsInvoicesDataSet = new ReceiptsAgainstInvoicesDataSet();

			string filterCriteria = string.Format("TransactionType = '{0}' OR TransactionType = '{1}'",
				RepresentativeQBTransactionTypes.CustPymt.ToString(),
				RepresentativeQBTransactionTypes.CustCard.ToString());

			FilterDataSet = receiptsInvoicesDataSet;
			FilterCriteria = filterCriteria;
		}
		#endregion
	}
}
