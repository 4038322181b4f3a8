namespace Sage.DALRONO.RALNONO.Import
{
	/// <summary>
	/// QuickBooks progress event handler
	/// </summary>
	public delegate void EntityProgressUpdatedHandler(object sender, ProgressUpdatedArgs e);
}

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
	/// <summary>
	/// QuickBooks progress event handler
	/// </summary>
	public delegate void EntityProgressUpdatedHandler(object sender, ProgressUpdatedArgs e);
}
