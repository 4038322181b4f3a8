using System;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
	/// <summary>
	/// Delegate for handling caching progress event
	/// </summary>
	public delegate void CachingProgressHandler(object sender, DataCachingProgressEventArgs e);
}
