using Sage.DALRONO.RALNONO.Framework.DataAccess;

namespace Sage.DALRONO.RALNONO.Framework.BusinessLogic.Sql
{
	/// <summary>
	/// A condition on one column, for <see cref="DbQuery.Where"/>; the value goes in as a parameter.
	/// </summary>
	public class DbPredicate : DbQuery
	{
		protected DbPredicate(string text, object[] values)
			: base(text, values)
		{
		}

		/// <summary>
		/// The column equals the value.
		/// </summary>
		public static DbPredicate Eq(string column, object value)
		{
			return new DbPredicate(column + " = " + DbManager.Instance.FormatParameter(column), new object[] { value });
		}
	}
}
