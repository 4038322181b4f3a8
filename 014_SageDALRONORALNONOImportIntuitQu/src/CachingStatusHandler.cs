using System;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
	/// <summary>
	/// Delegate release caching status event
	/// </summary>
	public delegate void CachingStatusHandler(object sender, CachingStatusEventArgs e);
}
