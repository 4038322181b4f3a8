using System;
using System.Runtime.Serialization;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
	/// <summary>
	/// This exception is thrown by DBAccess in the event the connection password is incorrect
	/// </summary>
	[Serializable]
	public class InvalidConnectionPasswordException : DatabaseException
	{
		#region Constructors

		/// <summary>
		/// Initializes an InvalidConnectionPasswordException with the specified error message
		/// </summary>
		public InvalidConnectionPasswordException(String message)
			: this(message, null)
		{ }

		/// <summary>
		/// Initializes an InvalidConnectionPasswordException with the specified error message and inner exception
		/// </summary>
		public InvalidConnectionPasswordException(String message, Exception innerException)
			: base(message, innerException)
		{ }

		/// <summary>
		/// Initializes an InvalidConnectionPasswordException with the specified inner exception and uses that exception's message as this exception's message
		/// </summary>
		public InvalidConnectionPasswordException(Exception innerException)
			: base(innerException.Message, innerException)
		{ }

		/// <summary>
		/// Initializes an InvalidConnectionPasswordException via deserialization
		/// </summary>
		public InvalidConnectionPasswordException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{ }

		#endregion
	}
}
