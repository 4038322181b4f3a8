using System;
using System.Runtime.Serialization;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
	/// <summary>
	/// Base class for all RALNONO specific exceptions
	/// NOTE: Consider this the new base for all exceptions in RALNONO - do not allow the raising of .NET exceptions
	/// </summary>
	[Serializable]
	public class FrameworkException : ApplicationException
	{
		#region Constructors

		/// <summary>
		/// Constructs the FrameworkException using default System.ApplicationException constructor
		/// </summary>
		public FrameworkException()
			:base()
		{
		}

		/// <summary>
		/// Constructs the FrameworkException using default System.ApplicationException constructor
		/// </summary>
		public FrameworkException(string message)
			: base(message)
		{
		}

		/// <summary>
		/// Constructs the FrameworkException using default System.ApplicationException constructor
		/// </summary>
		public FrameworkException(string message, Exception innerException)
			: base(message, innerException)
		{
		}

		/// <summary>
		/// Constructs the FrameworkException via deserialization
		/// </summary>
		public FrameworkException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}

		#endregion
	}
}
