using System;
using Sage.DALRONO.RALNONO.Framework.DataTypes;

namespace Sage.DALRONO.RALNONO.Framework.BusinessLogic.DataTypes
{
    /// <summary>
    /// An attribute that identifies a field as required by a CalculatedField.
    /// </summary>
	[AttributeUsage(AttributeTargets.Property, Inherited=true, AllowMultiple=true)]
    public class DependsOnAttribute : SageAttribute
	{
		protected string m_propertyName;

        /// <summary>
        /// Constructs the DependsOnAttribute without parameters.
        /// </summary>
        public DependsOnAttribute()
        {
        }
        /// <summary>
        /// Constructs the DependsOnAttribute.
        /// </summary>
        /// <param name="propertyName">An unqualified reference to a property on the same Entity.</param>
		public DependsOnAttribute(string propertyName)
		{
			this.PropertyName = propertyName;
		}
        /// <summary>
        /// A reference to the property on the same Entity as the CalculatedField.
        /// </summary>
		public string PropertyName
		{
			get
			{
				return m_propertyName;
			}
			set
			{
				m_propertyName = value;
			}
		}
	}
}
