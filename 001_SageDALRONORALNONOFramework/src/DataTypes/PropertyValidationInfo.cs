#region Imports
using System;
using System.Reflection;
#endregion

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
	/// <summary>
	/// Property validation rule information.
	/// </summary>
	public class PropertyValidationInfo : IComparable<PropertyValidationInfo>
	{
		#region Constructors
		/// <summary>
		/// Create a property validation rule.
		/// </summary>
		/// <param name="propName">Property name.</param>
		/// <param name="attribute">Validation method attribute.</param>
		/// <param name="getMethodInfo">Property get accessor.</param>
		/// <param name="setMethodInfo">Property set accessor.</param>
		/// <param name="validationMethodInfo">Validation method info.</param>
		public PropertyValidationInfo(
			string propName, ValidationMethodAttribute attribute,
			MethodInfo getMethodInfo, MethodInfo setMethodInfo,
			MethodInfo validationMethodInfo)
		{
			m_propertyName = propName;
			m_getMethodInfo = getMethodInfo;
			m_setMethodInfo = setMethodInfo;
			m_attribute = attribute;

			if (attribute.IsStaticMethod)
			{
				m_validationDelegate = (ValidationHandler)Delegate.CreateDelegate(
										typeof(ValidationHandler),
										validationMethodInfo);
			}
			else
			{
				m_validationMethodInfo = validationMethodInfo;
			}
		}

		#endregion

		#region Properties
		/// <summary>
		/// Property name associated with validation rule.
		/// </summary>
		public string PropertyName
		{
			get { return m_propertyName; }
		}

		/// <summary>
		/// Validation method attribute.
		/// </summary>
		public ValidationMethodAttribute ValidationAttribute
		{
			get { return m_attribute; }
		}

		/// <summary>
		/// Validation method info.
		/// </summary>
		public MethodInfo ValidationMethod
		{
			get { return m_validationMethodInfo; }
		}

		/// <summary>
		/// Property get method info.
		/// </summary>
		public MethodInfo Getter
		{
			get { return m_getMethodInfo; }
		}

		/// <summary>
		/// Property set method info.
		/// </summary>
		public MethodInfo Setter
		{
			get { return m_setMethodInfo; }
		}

		/// <summary>
		/// Validation method delegate.
		/// </summary>
		public ValidationHandler ValidationDelegate
		{
			get { return m_validationDelegate; }
		}
		#endregion

		#region Implementation
		int IComparable<PropertyValidationInfo>.CompareTo(PropertyValidationInfo other)
		{
			return ValidationAttribute.PriorityOrder - other.ValidationAttribute.PriorityOrder;
		}
		#endregion

		#region Data Members
		/// <summary>
		/// Data members set during construction and available through public properties.
		/// </summary>
		protected readonly string m_propertyName;
		protected readonly ValidationMethodAttribute m_attribute;
		protected readonly MethodInfo m_validationMethodInfo;
		protected readonly MethodInfo m_getMethodInfo;
		protected readonly MethodInfo m_setMethodInfo;
		protected readonly ValidationHandler m_validationDelegate;
		#endregion
	}
}
