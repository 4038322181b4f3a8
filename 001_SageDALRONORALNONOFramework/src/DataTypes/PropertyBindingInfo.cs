#region Imports
using System.Reflection;
#endregion

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
	/// <summary>
	/// Holds the bindng information for a given property.
	/// </summary>
	public class PropertyBindingInfo
	{
		private readonly string m_propertyName;
		private readonly MethodInfo m_getter;
		private readonly MethodInfo m_setter;
		private readonly PropertyValidationInfo[] m_validationInfo;

		#region Ctor's
		internal PropertyBindingInfo(string propertyName, MethodInfo getter, MethodInfo setter)
		{
			m_propertyName = propertyName;
			m_getter = getter;
			m_setter = setter;
		}

        internal PropertyBindingInfo(
				  string propertyName, MethodInfo getter, MethodInfo setter,
				  PropertyValidationInfo[] validationInfo)
            : this(propertyName, getter, setter)
        {
            m_validationInfo = validationInfo;
        }

		#endregion

		#region Properties
		/// <summary>
		/// The property name
		/// </summary>
		public string PropertyName
		{
			get { return m_propertyName; }
		}

		/// <summary>
		/// The value getter
		/// </summary>
		public MethodInfo Getter
		{
			get { return m_getter; }
		}

		/// <summary>
		/// The value setter
		/// </summary>
		public MethodInfo Setter
		{
			get { return m_setter; }
		}

        /// <summary>
        /// All of the validation rules for this property.  If null, there
        /// are no binding validation rules for this property.
        /// </summary>
        public PropertyValidationInfo[] ValidationInfo
        {
            get { return m_validationInfo; }
        }
		#endregion
	}
}
