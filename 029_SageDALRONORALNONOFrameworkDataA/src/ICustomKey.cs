using System.Data;

namespace Sage.DALRONO.RALNONO.Framework.DataAccess
{
	/// <summary>
	/// Interface to provide custom keys rather than one of the supported
	/// Basic types - as these cannot generalize to arbitrary number of columns
	/// </summary>
	public interface ICustomKey
	{
		/// <summary>
		/// Interface property to retrieve the column qty
		/// </summary>
		int NumberOfColumnsInKey { get; }
		/// <summary>
		/// Interface to create multiple columns
		/// </summary>
		IDbDataParameter[] CreateDbParametersForKey();
	}
}
