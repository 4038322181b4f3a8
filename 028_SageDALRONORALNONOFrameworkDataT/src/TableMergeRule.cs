namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
	/// <summary>
	/// Defines the set of merge rules that are available when merging a table from a tenant database to the RALNONO Accounting database
	/// </summary>
	public enum TableMergeRule
	{
		None,
		All,
		WhenFieldAllows,
		UnlessFieldProhibits
	}
}
