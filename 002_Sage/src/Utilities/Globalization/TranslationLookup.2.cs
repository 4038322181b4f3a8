/*
 * Builds a translation table from a string resource of source;target lines and answers lookups by
 * exact key, returning null for unknown strings. The resource is reached through a
 * TranslationResourcesAttribute on the given type, whose Type names a class exposing a static
 * ResourceManager property.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using System.Resources;
using System.IO;
using System.Reflection;

namespace Sage.Utilities.Globalization
{
	internal class TranslationLookup : ITranslationProvider
	{
		private CultureInfo _oCulture;

		private Dictionary<string, string> _oStringTable = new System.Collections.Generic.Dictionary<string, string>();

		/// <summary>
		/// Gets and sets the cultureinfo for this table.
		/// </summary>
		public System.Globalization.CultureInfo Culture
		{
			get { return _oCulture; }
			set
			{
				_oCulture = value;
			}
		}

		/// <summary>
		/// Translate from the source string to the targetlanguage.
		/// </summary>
		/// <param name="sourceString">String to translate from.</param>
		/// <returns>Translated string if available; otherwise NULL.</returns>
		public string TranslateString(string sourceString)
		{
			string strTargetString;

			// A null sourceString makes TryGetValue throw ArgumentNullException.
			if (_oStringTable.TryGetValue(sourceString, out strTargetString))
				return strTargetString;

			return null;
		}

		public void LoadFromResource(System.Type type, string resource)
		{
			object[] amem;

			amem = type.GetCustomAttributes(typeof(TranslationResourcesAttribute), true);
			if (amem.Length == 0)
				return;

			LoadFromResource(type, ((TranslationResourcesAttribute)amem[0]).Type, resource); 
		}

		private void LoadFromResource(System.Type type, System.Type resources, string resource)
		{
			// Non-public binding is included because generated resource classes usually declare
			// this property internal.
			PropertyInfo propInfo = resources.GetProperty("ResourceManager", BindingFlags.Static | BindingFlags.NonPublic | BindingFlags.Public);
			if (propInfo == null)
				return;

			LoadFromResource(type, (ResourceManager)propInfo.GetValue(null, null), resource);
		}

		private void LoadFromResource(System.Type type, ResourceManager resourceManager, string resource)
		{
			string str;

			str = resourceManager.GetString(resource);
			// A missing resource throws rather than leaving the table silently empty.
			if (str == null)
				throw new Exception(string.Format("Unable to locate resource '{0}'", resource));

			StringReader reader = new StringReader(str);
			string strLine;

			strLine = reader.ReadLine();
			while (strLine != null)
			{
				AddLineToLookup(strLine);
				strLine = reader.ReadLine();
			}
		}

		/// <summary>
		/// Splits at the first semicolon, so a;b;c maps a to b;c. Lines like ;x and a; are ignored
		/// because the source or target would be empty, and a later line for the same source
		/// overwrites the earlier one.
		/// </summary>
		private void AddLineToLookup(string line)
		{
			int i;
			string strSource;
			string strTarget;

			i = line.IndexOf(';');
			if (i > 0 && i < line.Length - 1)
			{
				strSource = line.Substring(0, i);
				strTarget = line.Substring(i + 1);

				_oStringTable[strSource] = strTarget;
			}
		}
	}
}
