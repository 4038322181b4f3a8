using System;
using System.Runtime.Serialization;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
	/// <summary>
	/// This exception is thrown by the DBAccess in the event the requested table is not found in the database
	/// </summary>
	[Serializable]
	public class TableNotFoundException : DatabaseException
	{
		#region Constructors

		/// <summary>
		/// Initializes TableNotFoundException with the specified error message
		/// </summary>
		public TableNotFoundException(String message)
			: this(message, null)
		{ }

		/// <summary>
		/// Initializes TableNotFoundException with the specified error message and inner exception
		/// </summary>
		public TableNotFoundException(String message, Exception innerException)
			: base(message, innerException)
		{ }

		/// <summary>
		/// Initializes TableNotFoundException with the specified inner exception and uses that exception's message as this exception's message.
		/// </summary>
		public TableNotFoundException(Exception innerException)
			: base(innerException.Message, innerException)
		{ }

		/// <summary>
		/// Initializes TableNotFoundException via deserialization
		/// </summary>
		public TableNotFoundException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{ }

		#endregion
	}
}
