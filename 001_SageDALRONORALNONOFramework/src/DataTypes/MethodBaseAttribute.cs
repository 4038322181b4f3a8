#region Imports
using System;
#endregion

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
	/// <summary>
	/// Custom attribute for methods.
	/// </summary>
	public abstract class MethodBaseAttribute : SageAttribute
	{
		#region Data Members
		/// <summary>
		/// Method name.
		/// </summary>
		protected string _methodName;

		/// <summary>
		/// Owner class type.
		/// </summary>
		protected Type _classType;
		#endregion

		#region Constructors
		/// <summary>
		/// Constructor.
		/// </summary>
		/// <param name="methodName">Method name.</param>
		protected MethodBaseAttribute(string methodName)
		{
			_methodName = methodName;
		}

		/// <summary>
		/// Constructor.
		/// </summary>
		/// <param name="methodName">Method name.</param>
		/// <param name="classType">Owner class type.</param>
		protected MethodBaseAttribute(string methodName, Type classType)
		{
			_methodName = methodName;
			_classType = classType;
		}
		#endregion

		#region Properties
		/// <summary>
		/// True if the method is static, false if not.
		/// </summary>
		public bool IsStaticMethod
		{
			get { return ((null != _classType) ? true : false); }
		}

		/// <summary>
		/// Method name.
		/// </summary>
		public string MethodName
		{
			get { return _methodName; }
			set { _methodName = value; }
		}

		/// <summary>
		/// Owner class type.
		/// </summary>
		public Type ClassType
		{
			get { return _classType; }
			set { _classType = value; }
		}
		#endregion
	}
}
