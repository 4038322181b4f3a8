using System;
using System.Runtime.Serialization;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
	/// <summary>
	/// This exception is thrown by the DBAccess in the event a table is locked exclusively by another user
	/// </summary>
	[Serializable]
	public class TableLockedException : DatabaseException
	{
		#region Constructors

		/// <summary>
		/// Initializes TableLockedException with the specified error message
		/// </summary>
		public TableLockedException(String message)
			: this(message, null)
		{ }

		/// <summary>
		/// Initializes TableLockedException with the specified error message and inner exception
		/// </summary>
		public TableLockedException(String message, Exception innerException)
			: base(message, innerException)
		{ }

		/// <summary>
		/// Initializes TableLockedException with the specified inner exception and uses that exception's message as this exception's message
		/// </summary>
		public TableLockedException(Exception innerException)
			: base(innerException.Message, innerException)
		{ }

		/// <summary>
		/// Initializes TableLockedException via deserialization
		/// </summary>
		public TableLockedException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{ }

		#endregion
	}

	/// <summary>
	/// Thrown by the DBAccess Data Layer components when the Merge or Delete command fails in order to provide context 
	/// </summary>
	public class ConcurrencyException : DatabaseException
	{
		#region Constructors
		public ConcurrencyException()
			: base(string.Empty)
		{ }

		public ConcurrencyException(string message)
			: base(message)
		{ }

		public ConcurrencyException(string message, Exception inner)
			: base(message, inner)
		{ }

		public ConcurrencyException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{ 
		}
		#endregion
	}

	/// <summary>
	/// This exception is thrown by the DBAccess in the event a resource limiting factor in the database server is encountered (such as no licenses are available).
	/// </summary>
	[Serializable]
	public class ConnectionLicenseException : DatabaseException
	{
		#region Constructors

		/// <summary>
		/// Initializes a ConnectionLicenseException with the specified error message
		/// </summary>
		public ConnectionLicenseException(String message)
			: this(message, null)
		{ }

		/// <summary>
		/// Initializes a ConnectionLicenseException with the specified error message and inner exception
		/// </summary>
		public ConnectionLicenseException(String message, Exception innerException)
			: base(message, innerException)
		{ }

		/// <summary>
		/// Initializes a ConnectionLicenseException with the specified inner exception and uses that exception's message as this exception's message
		/// </summary>
		public ConnectionLicenseException(Exception innerException)
			: base(innerException.Message, innerException)
		{ }

		/// <summary>
		/// Initializes a ConnectionLicenseException via deserialization
		/// </summary>
		public ConnectionLicenseException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{ }

		#endregion
	}

	/// <summary>
	/// This exception is thrown by the DBAccess in the event a database connection is refused
	/// </summary>
	[Serializable]
	public class ConnectionRefusedException : DatabaseException
	{
		#region Constructors

		/// <summary>
		/// Initializes a ConnectionRefusedException with the specified error message
		/// </summary>
		public ConnectionRefusedException(String message)
			: this(message, null)
		{ }

		/// <summary>
		/// Initializes a ConnectionRefusedException with the specified error message and inner exception
		/// </summary>
		public ConnectionRefusedException(String message, Exception innerException)
			: base(message, innerException)
		{ }

		/// <summary>
		/// Initializes a ConnectionRefusedException with the specified inner exception and uses that exception's message as this exception's message
		/// </summary>
		public ConnectionRefusedException(Exception innerException)
			: base(innerException.Message, innerException)
		{ }

		/// <summary>
		/// Initializes a ConnectionRefusedException via deserialization
		/// </summary>
		public ConnectionRefusedException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{ }

		#endregion
	}

	/// <summary>
	/// This exception is thrown by the DBAccess in the event that duplicate data is attempted to be merged to a database table
	/// </summary>
	[Serializable]
	public class DuplicateValueException : DatabaseException
	{
		#region Constructors

		/// <summary>
		/// Initializes a DuplicateValueException with the specified error message
		/// </summary>
		public DuplicateValueException(String message)
			: base(message)
		{ }

		/// <summary>
		/// Initializes a DuplicateValueException with the specified error message and inner exception
		/// </summary>
		public DuplicateValueException(String message, Exception innerException)
			: base(message, innerException)
		{ }

		/// <summary>
		/// Initializes a DuplicateValueException with the specified inner exception and uses that exception's message as this exception's message
		/// </summary>
		public DuplicateValueException(Exception innerException)
			: base(innerException.Message, innerException)
		{ }

		/// <summary>
		/// Initializes a DuplicateValueException via deserialization
		/// </summary>
		public DuplicateValueException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{ }

		#endregion
	}

	/// <summary>
	/// This exception is thrown by DBAccess in the event that updated data contains a modified primary key for a table whose primary key is immutable
	/// </summary>
	[Serializable]
	public class ModifiedImmutableKeyException : DatabaseException
	{
		#region Constructors

		/// <summary>
		/// Initializes a ModifiedImmutableKeyException with the specified error message 
		/// </summary>
		public ModifiedImmutableKeyException(String message)
			: base(message)
		{ }

		/// <summary>
		/// Initializes a ModifiedImmutableKeyException with the specified error message and inner exception
		/// </summary>
		public ModifiedImmutableKeyException(String message, Exception innerException)
			: base(message, innerException)
		{ }

		/// <summary>
		/// Initializes a ModifiedImmutableKeyException with the specified inner exception and uses that exception's message as this exception's message
		/// </summary>
		public ModifiedImmutableKeyException(Exception innerException)
			: base(innerException.Message, innerException)
		{ }

		/// <summary>
		/// Initializes a ModifiedImmutableKeyException via deserialization
		/// </summary>
		public ModifiedImmutableKeyException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{ }

		#endregion
	}
}
