using System;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
	/// <summary>
	/// Delegate for handling the QuickBooks database file found event.
	/// </summary>
	public delegate void SearchingHandler(object sender, SearchArgs e);
}
