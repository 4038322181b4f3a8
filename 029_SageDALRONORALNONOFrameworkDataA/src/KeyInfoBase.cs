using System;
using System.Data;

namespace Sage.DALRONO.RALNONO.Framework.DataAccess
{
	/// <summary>
	/// The KeyInfoBase is the class that defines the Primary Key Behaviors
	/// through a Composite Pattern. This Class is exposed so that everywhere
	/// the code can reference to Multipurpose objects.
	/// </summary>
	public abstract class KeyInfoBase
	{
		#region private members

		/// <summary>
		/// backing variable for the lazily cached reference to the custom key object
		/// </summary>
		private ICustomKey m_customKey;

		#endregion

		#region public methods

		/// <summary>
		/// Abstract property which should be overridden by subclasses.
		/// </summary>
		public abstract Type TypeOfKey { get; } 

		/// <summary>
		/// Exposes the number of parameters as needed for a SQL query parameter
		/// </summary>
		public virtual int NumberOfColumnsInKey
		{
			get
			{
				if(CustomKey != null)
					return CustomKey.NumberOfColumnsInKey;
				return DbParamsHelper.Instance.NumberOfColumnsInKey(this);
			}
		}

		/// <summary>
		/// Calls the parameter creation algorithm based on the type of the key
		/// </summary>
		/// <returns>An array of parameters for the particular KeyInfo</returns>
		public virtual IDbDataParameter[] CreateDbParametersForKey()
		{
			if(CustomKey != null)
				return CustomKey.CreateDbParametersForKey();
			return DbParamsHelper.Instance.CreateDbParametersForKey(this);
		}
		#endregion

		#region Protected members

		/// <summary>
		/// provides access to the custom key, if any
		/// largely exists to make this assignment easier
		/// </summary>
		protected ICustomKey CustomKey
		{
			get { return m_customKey; }
			set { m_customKey = value; }
		}
		#endregion

	}
}
