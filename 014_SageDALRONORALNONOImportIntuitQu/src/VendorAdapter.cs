/*
 * Supplies the vendor list adapter with its data set and reader table, and collects each distinct
 * currency value seen in vendor records.
 */
using System;
using System.Data;

using Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema;
using Simply.Domain.Utility;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
	/// <summary>
	/// This class will handle reading information from the qb db files (*.qbw)
	/// </summary>
	public class VendorAdapter : ListDataAdapter
	{
		#region Fields
		protected VendorDataSet	containerDataSet	= null;
		#endregion

		#region Constructor
		public VendorAdapter()
		{
		}
		#endregion

		#region Overrides
		public override string FriendlyName
		{
			get
			{
				return (QuickBooksEntities.Vendor).ToString();
			}
		}

		protected override DataSet GetContainerDataSet()
		{
			if( containerDataSet == null )
			{
				containerDataSet = new VendorDataSet();
			}

			return containerDataSet;
		}

		protected override RepresentativeQBTables[] GetEntityIdentifiers()
		{
			return new RepresentativeQBTables[]{RepresentativeQBTables.Vendor};
		}

		/// <summary>
		/// Only a column named Currency counts, compared without regard to case; the check and the
		/// add run under one lock, so a value is added once.
		/// </summary>
		protected override void SetUsedCurrency(string columnName, string columnValue)
		{
			if( String.Compare(columnName,"Currency", true) == 0)
			{
				lock(m_syncLock)
				{
					if(!UsedCurrencyList.Contains(columnValue))
					{
						UsedCurrencyList.Add(columnValue);
					}
				}
			}
		}
		#endregion

		#region Class Members
		/// <summary>
		/// Static, so one lock is shared by all VendorAdapter instances.
		/// </summary>
		static private object m_syncLock = new object();
		#endregion
	}
}
