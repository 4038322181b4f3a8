using System;
using System.Runtime.Serialization;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
	/// <summary>
	/// This exception is thrown by the DBAccess in the event of any database error
	/// </summary>
	[Serializable]
	public class DatabaseException : FrameworkException
	{
		#region Constructors

		/// <summary>
		/// Initializes a DatabaseException with the specified error message
		/// </summary>
		public DatabaseException(String message)
			: base(message)
		{ }

		/// <summary>
		/// Initializes a DatabaseException with the specified error message and inner exception
		/// </summary>
		public DatabaseException(String message, Exception innerException)
			: base(message, innerException)
		{ }

		/// <summary>
		/// Initializes a DatabaseException with the specified inner exception and uses that exception's message as this exception's message
		/// </summary>
		public DatabaseException(Exception innerException)
			: base(innerException.Message, innerException)
		{ }


		/// <summary>
		/// Initializes a DatabaseException via deserialization
		/// </summary>
		public DatabaseException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{ }

		#endregion
	}
}
