using System;
using System.Runtime.Serialization;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
	/// <summary>
	/// Thrown by the DBAccess Data Layer components when the Merge or Delete command fails in order to provide context 
	/// </summary>
	public class MergeRequiredException : DatabaseException
	{
		#region Constructors
		public MergeRequiredException()
			: base(string.Empty)
		{ }

		public MergeRequiredException(string message)
			: base(message)
		{ }

		public MergeRequiredException(string message, Exception inner)
			: base(message, inner)
		{ }

		public MergeRequiredException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{ }
		#endregion
	}
}
