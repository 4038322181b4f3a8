using System;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
	/// <summary>
	/// This exception is thrown when a data source cannot find the data matching a key.
	/// </summary>
	[Serializable]
	public sealed class MissingDataException : FrameworkException
	{
		#region Fields
		private object m_keyMissingData;
		#endregion

		#region Constructors
		/// <summary>
		/// Constructs an MissingDataException object with the given missing data key.
		/// </summary>
		/// <param name="missingKey">The key of the missing data.</param>
		public MissingDataException(object missingKey)
			: base(string.Format("Key value {0} not found in data source", missingKey))
		{
			m_keyMissingData = missingKey;
		}
		#endregion Constructors

		#region Properties
		/// <summary>
		/// The key that the data source could not find.
		/// </summary>
		public object KeyMissingData
		{
			get { return m_keyMissingData; }
		}
		#endregion Properties
	}
}
