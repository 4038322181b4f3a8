using System;
using System.Runtime.Serialization;
using Sage.DALRONO.RALNONO.Framework.DataTypes;

namespace Sage.DALRONO.RALNONO.Framework.BusinessLogic.DataTypes
{
	/// <summary>
    /// The exception that is thrown when a CalculateFieldAttribute depends on another CalculatedField
    /// that itself depends on the first CalculatedField.  (Circular Dependancy)
	/// </summary>
	[Serializable()]
	public sealed class CalcFieldDependancyException : FrameworkException
	{
		private readonly string m_PropertyName;
        /// <summary>
        /// Constructs a CalcFieldDependancyException
        /// </summary>
        /// <param name="propertyName">The property causing the circular dependancy.</param>
		public CalcFieldDependancyException(string propertyName)
		{
			m_PropertyName = propertyName;
		}
		private CalcFieldDependancyException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
			m_PropertyName = info.GetString("PropertyName");
		}
		public override void GetObjectData(SerializationInfo info, StreamingContext context)
		{
			base.GetObjectData(info, context);
			info.AddValue("PropertyName", m_PropertyName);
		}
        /// <summary>
        /// The displayable message that should be associated with this exception.
        /// </summary>
		public override string Message
		{
			get
			{
				return this.m_PropertyName + " depends on a field that causes a circular dependancy.";
			}
		}
	}
}
