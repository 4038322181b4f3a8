using System;

namespace Sage.DALRONO.RALNONO.Framework.DataAccess
{
	/// <summary>
	/// State Flags define the persistence state of an object to 
	/// relate that object to the Data Access Layer for purposes of
	/// persistence.
	/// </summary>
	[Flags]
	public enum EntityPersistState
	{
		/// <summary>
		/// Client objects being built which are not determined to have any persistence state
		/// can use this flag to indicate their status as unchanged.
		/// </summary>
		Unchanged = 0,
		/// <summary>
		/// Client code will use this flag to identify entities which are to be 
		/// inserted into the underlying persistent storage
		/// </summary>
		Added = 1,
		/// <summary>
		/// Client code will use this flag to identify entities which are to be 
		/// changed in the underlying persistent storage
		/// </summary>
		Modified = 2,
		/// <summary>
		/// Client code will use this to identify objects which are to be removed
		/// from the underlying persistent storage
		/// </summary>
		Deleted = 4
	}
}
