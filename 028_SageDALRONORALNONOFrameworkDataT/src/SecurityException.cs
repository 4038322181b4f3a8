using System;
using System.Runtime.Serialization;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
	/// <summary>
	/// Exception that may be thrown when a RALNONO Security error occurs.
	/// </summary>
	[Serializable]
	public class SecurityException : FrameworkException
	{
		#region Constructors
		public SecurityException()
			: base()
		{
		}

		public SecurityException(string message)
			: base(message)
		{
		}

		public SecurityException(string message, Exception innerException)
			: base(message, innerException)
		{
		}

		public SecurityException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}
		#endregion
	}
}
