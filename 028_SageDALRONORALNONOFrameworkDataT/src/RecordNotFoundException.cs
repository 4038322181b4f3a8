using System;
using System.Runtime.Serialization;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
	/// <summary>
	/// This exception is thrown by the DBAccess in the event a requested record is not found in a database table
	/// </summary>
	[Serializable]
	public class RecordNotFoundException : DatabaseException
	{
		private string m_key = string.Empty;

		#region Constructors


		/// <summary>
		/// Initializes a RecordNotFoundException with the specified key and error message 
		/// </summary>
		public RecordNotFoundException(string key, string message)
			: this(key, message, null)
		{ }

		/// <summary>
		/// Initializes a RecordNotFoundException specified key and with the specified inner exception and uses that inner exception's message as this exception's message
		/// </summary>
		public RecordNotFoundException(string key, Exception innerException)
			: this(key, innerException.Message, innerException)
		{ }

		/// <summary>
		/// Initializes a RecordNotFoundException with the specified key and error message and inner exception
		/// </summary>
		public RecordNotFoundException(string key, string message, Exception innerException)
			: base(message, innerException)
		{
			m_key = key;
		}

		/// <summary>
		/// Initializes a RecordNotFoundException via deserialization
		/// </summary>
		public RecordNotFoundException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
			m_key = info.GetString("Key");
		}

		#endregion

		public override void GetObjectData(SerializationInfo info, StreamingContext context)
		{
			base.GetObjectData(info, context);
			info.AddValue("Key", m_key);
		}

		#region Properties

		public string Key
		{
			get { return m_key; }
		}
		#endregion
	}
}
