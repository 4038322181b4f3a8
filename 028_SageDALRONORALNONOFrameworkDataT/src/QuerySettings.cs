using System;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
	/// <summary>
	/// Base class for all query settings objects. The 'custom' query settings class must implement its Clone method to call
	/// MemberwiseClone() so the GetCopyOfQuerySettings method can succesfully return a copy of the settings.
	/// </summary>
	[Serializable]
	public abstract class QuerySettings : ICloneable
	{
		#region Constructors
		protected QuerySettings()
		{
		}
		#endregion

		#region ICloneable implementation
		public object Clone()
		{
			return MemberwiseClone();
		}
		#endregion
	}
}
