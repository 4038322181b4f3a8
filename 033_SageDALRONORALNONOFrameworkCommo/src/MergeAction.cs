namespace Sage.DALRONO.RALNONO.Framework.Common {
 /// <summary>
 /// Enumeration describing actions when merging data collections.
 /// </summary>
	public enum MergeAction 
	{ 
		/// <summary>
		/// No action - used if null data.
		/// </summary>
		None, 
		/// <summary>
		/// Pull the value from the new data item into the original (current) item.
		/// </summary>
		PullValue, 
		/// <summary>
		/// Fail the merge with an exception.
		/// </summary>
		Fail 
	};

}
