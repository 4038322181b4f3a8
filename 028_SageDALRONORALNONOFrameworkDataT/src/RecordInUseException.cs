using System;
using System.Runtime.Serialization;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
	/// <summary>
	/// This exception is thrown by the DBAccess in the event a record is locked and not available for reading or updating
	/// </summary>
	[Serializable]
	public class RecordInUseException : DatabaseException
	{
		#region Constructors

		/// <summary>
		/// Initializes a RecordInUseException with the specified error message
		/// </summary>
		public RecordInUseException(String message)
			: this(message, null)
		{ }

		/// <summary>
		/// Initializes a RecordInUseException with the specified error message and inner exception
		/// </summary>
		public RecordInUseException(String message, Exception innerException)
			: base(message, innerException)
		{ }

		/// <summary>
		/// Initializes a RecordInUseException with the specified inner exception and uses that exception's message as this exception's message
		/// </summary>
		public RecordInUseException(Exception innerException)
			: base(innerException.Message, innerException)
		{ }

		/// <summary>
		/// Initializes a RecordInUseException via deserialization
		/// </summary>
		public RecordInUseException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{ }

		#endregion
	}
}
