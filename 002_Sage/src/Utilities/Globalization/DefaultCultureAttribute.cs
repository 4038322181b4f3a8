using System;

namespace Sage.Utilities.Globalization
{
	[System.AttributeUsage(AttributeTargets.Class, AllowMultiple = false)]
	public class DefaultCultureAttribute : Attribute
	{
		private string _strCultureName;

		public DefaultCultureAttribute(string cultureName)
		{
			_strCultureName = cultureName;
		}

		/// <summary>
		/// Gets the default culture which will be handled by this translation class.
		/// </summary>
		/// <value>The culture which this translation lookup object will handle.</value>
		public string CultureName
		{
			get { return _strCultureName; }
			set { _strCultureName = value; }
		}
	}
}
