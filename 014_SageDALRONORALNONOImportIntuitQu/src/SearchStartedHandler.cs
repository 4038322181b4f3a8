using System;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
	/// <summary>
	/// Delegate for handling the QuickBooks database file found event.
	/// </summary>
	public delegate void SearchStartedHandler(object sender, EventArgs e);
}
