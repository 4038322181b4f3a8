/*
 * Supplies the ship-via list adapter with its data set and the single reader table it reads from.
 */
using System.Data;

using Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema;
using Simply.Domain.Utility;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
	/// <summary>
	/// Summary description for ShipViaAdapter.
	/// </summary>
	public class ShipViaAdapter : ListDataAdapter
	{
		#region Fields
		protected ShipViaDataSet	containerDataSet	= null;
		#endregion

		#region Constructors
		public ShipViaAdapter()
		{
		}
		#endregion

		#region Overrides
		public override string FriendlyName
		{
			get
			{
				return (QuickBooksEntities.ShipVia).ToString();
			}
		}

		/// <summary>
		/// The data set is created on the first call only and the same instance is returned
		/// afterwards, so all callers on one adapter share one set.
		/// </summary>
		protected override DataSet GetContainerDataSet()
		{
			if( containerDataSet == null )
			{
				containerDataSet = new ShipViaDataSet();
			}

			return containerDataSet;
		}

		protected override RepresentativeQBTables[] GetEntityIdentifiers()
		{
			return new RepresentativeQBTables[]{RepresentativeQBTables.ShipVia};
		}
		#endregion
	}
}
