using System;
using System.Runtime.Serialization;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
	/// <summary>
	/// This exception is thrown by the DBAccess in the event a stale record is encountered in the database table
	/// </summary>
	[Serializable]
	public class StaleRecordException : DatabaseException
	{
		#region Constructors

		/// <summary>
		/// Initializes a StaleRecordException with the specified error message
		/// </summary>
		public StaleRecordException(String message)
			: this(message, null)
		{ }

		/// <summary>
		/// Initializes a StaleRecordException with the specified error message and inner exception
		/// </summary>
		public StaleRecordException(String message, Exception innerException)
			: base(message, innerException)
		{ }

		/// <summary>
		/// Initializes a StaleRecordException with the specified inner exception and uses that exception's message as this exception's message
		/// </summary>
		public StaleRecordException(Exception innerException)
			: base(innerException.Message, innerException)
		{ }

		/// <summary>
		/// Initializes a StaleRecordException via deserialization
		/// </summary>
		public StaleRecordException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{ }

		#endregion
	}
}
