namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
	/// <summary>
	/// CachingStatus values relating to caching
	/// This belongs to DataCachingProgressEventArgs
	/// </summary>
	public enum CachingStatus : int
	{
		Complete,
		InProgess,
		Started,
		Cancelled,
		Aborted,
		Error
	}
}
