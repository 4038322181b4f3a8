using System;
using System.Runtime.Serialization;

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

		/// <summary>
		/// Constructs a MissingDataException object from serialized data.
		/// </summary>
		/// <param name="info">The serialized object data.</param>
		/// <param name="context">The source of the serialized data.</param>
		private MissingDataException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
			m_keyMissingData = info.GetValue("KeyMissingData", typeof(object));
		}
		#endregion Constructors

		/// <summary>
		/// Stores the exception data, including the missing data key, for serialization.
		/// </summary>
		/// <param name="info">The serialized object data.</param>
		/// <param name="context">The destination of the serialized data.</param>
		public override void GetObjectData(SerializationInfo info, StreamingContext context)
		{
			base.GetObjectData(info, context);
			info.AddValue("KeyMissingData", m_keyMissingData);
		}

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
