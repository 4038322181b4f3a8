/*
 * Supplies the tax code list adapter with its data set and the one reader table it reads from.
 */
using System.Data;

using Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema;
using Simply.Domain.Utility;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
	/// <summary>
	/// Summary description for TaxCodeAdapter.
	/// </summary>
	public class TaxCodeAdapter : ListDataAdapter
	{
		#region Fields
		protected TaxCodeDataSet	containerDataSet	= null;
		#endregion

		#region Constructors
		public TaxCodeAdapter()
		{
		}
		#endregion

		#region Overrides
		public override string FriendlyName
		{
			get
			{
				return (QuickBooksEntities.TaxCode).ToString();
			}
		}

		/// <summary>
		/// The first call creates the data set, and each later call on the same adapter returns
		/// that same instance rather than a new one.
		/// </summary>
		protected override DataSet GetContainerDataSet()
		{
			if( containerDataSet == null )
			{
				containerDataSet = new TaxCodeDataSet();
			}

			return containerDataSet;
		}

		protected override RepresentativeQBTables[] GetEntityIdentifiers()
		{
			return new RepresentativeQBTables[]{RepresentativeQBTables.TaxCode};
		}
		#endregion
	}
}
