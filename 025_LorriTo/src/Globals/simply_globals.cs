using System;
using System.IO;
using System.Globalization;
using System.Threading;
using System.Windows.Forms;
using Microsoft.Win32;

namespace LorriTo.Globals
{
	public class CountryCode
	{
		public const int CANADA = 1;
		public const int USA = 2;
		public const int FRCANADA = 3;
		public const int AUSTRALIA = 5;
		public const int INDIA = 6;
		public const int AFRICA = 7;
		public const int UNITEDKINGDOM = 8;
		public const int OTHERCOUNTRY = 9;
		public const int ASIA = 10;
	};

	public class LanguageCode
	{
		public const int English = 0;
		public const int Spanish = 1;
		public const int French = 2;
	};

	public class SimplyConstants
	{
		public const string INTERNAL_MAJOR_VERSION = "19";
		// "HKEY" is a registry tag. It is replaced by the location of the correct registry
		public const string REGISTRY_LANGUAGE_KEY =
			"HKEY_CURRENT_USER\\Software\\Sage Software\\#HKEYSIMPLYACCOUNTING#\\{0}\\{1}";
		public const string REGISTRY_LOCAL_MACHINE_KEY =
			"HKEY_LOCAL_MACHINE\\SOFTWARE\\Sage Software\\#HKEYSIMPLYACCOUNTING#\\{0}\\{1}";
		public const string REGISTRY_YEAR = "2012";
		public const string REGISTRY_LANGUAGE_VALUE = "Language";

		private const string CURRAPPDATAFOLDER = "\\#HKEYSIMPLYACCOUNTING#";

		private static int m_SDK_country = -1;


		/// <summary>
		/// Gets the country code set to locate the correct product registry key.
		/// </summary>
		/// <returns>Country code that was stored during setup or CANADA if the value is not found</returns>
		public static int GetCountryCode()
		{
			// Use the country code from the SDK driver if the value is set.
			// The country code is set by SimplyDB in InitObj() by calling SetCountryCodeForSDK().
			if(m_SDK_country != -1)
			{
				return m_SDK_country;
			}

			// Use this function if being called by the native .Net sample driver.
			int countryCode = CountryCode.CANADA;

			//Read from Resource File
			System.Reflection.Assembly assMyAssembly = System.Reflection.Assembly.GetExecutingAssembly();

			Stream streamCountry = null;

			String[] resNames = assMyAssembly.GetManifestResourceNames();
			foreach(String name in resNames)
			{ 
				if (name.Contains("simply.cty"))
					streamCountry = assMyAssembly.GetManifestResourceStream(name);
			}

			if (streamCountry == null)
			{
				return countryCode;
			}

			using(BinaryReader b = new BinaryReader(streamCountry))
			{
				//check of the file is not empty
				if(b.PeekChar() != -1)
				{
					countryCode = b.ReadInt32();
				}
			}

			return countryCode;
		}

		/// <summary>
		/// Set the country code to be used when building registy keys.
		/// This function is called by SimplyDB in InitObj() and only applies
		/// to the SDK. The .Net sample driver can use GetCountryCode().
		/// </summary>
		/// <param name="country">Country code to use</param>
		public static void SetCountryCodeForSDK(int country)
		{
			m_SDK_country = country;
		}

		/// <summary>
		/// Get the language setting and read it from the registry
		/// to determine the correct language to load. Set the
		/// UI language to the Simply Language.
		/// </summary>
		public static void SetCulture()
		{
			int simplyLanguage = GetLanguage();

			switch (simplyLanguage)
			{
				case LanguageCode.English:
					Thread.CurrentThread.CurrentUICulture = new CultureInfo("en");
					break;
				case LanguageCode.Spanish:
					Thread.CurrentThread.CurrentUICulture = new CultureInfo("es");
					break;
				case LanguageCode.French:
					Thread.CurrentThread.CurrentUICulture = new CultureInfo("fr");
					break;
				default:
					Thread.CurrentThread.CurrentUICulture = new CultureInfo("en");
					break;
			}
		}

		/// <summary>
		/// Gets the Language from the registry.
		/// </summary>
		public static int GetLanguage()
		{
			string fullKey = ReplaceHkey( REGISTRY_LANGUAGE_KEY, GetCountryCode() );
			string key = String.Format(fullKey, REGISTRY_YEAR, GetCountryCode().ToString());

			Object readValue = Registry.GetValue(key, REGISTRY_LANGUAGE_VALUE, "0") ?? "0";
			return Int32.Parse((string)readValue);
		}


		public static string GetLocalMachineRegistryKey()
		{
			string strb = ReplaceHkey( REGISTRY_LOCAL_MACHINE_KEY, GetCountryCode() );
			string returnString = String.Format(strb, REGISTRY_YEAR, GetCountryCode().ToString());
			return returnString ;
		}


		/// <summary>
		/// Replace the simply tags that are not handled by the resource manager used to load
		/// the UI. Fixes:
		/// - Registry entries
		/// - product names
		/// </summary>
		/// <param name="strToFix">Text to possibly replace with correct product or path info</param>
		/// <param name="country">Country code used in the path</param>
		/// <returns>Revised text to use in the UI</returns>
		private static string ReplaceSimplyTagsHelper(string strToFix, int country)
		{
			if (!strToFix.Contains("#")) return strToFix;

			strToFix = ReplaceHkey(strToFix, country);

			strToFix = strToFix.Replace("#Simply Accounting#", "LorriTo Accounting" );
			strToFix = strToFix.Replace("#Simple Comptable#", "Sage Simple Comptable" );
			strToFix = strToFix.Replace("#Transaction Manager#", "Transaction Manager" );
			strToFix = strToFix.Replace("#gestionnaire de transactions#", "gestionnaire de transactions" );
			strToFix = strToFix.Replace("#Administrador de Transacción#", "Administrador de Transacción" );

			return strToFix;
		}

		/// <summary>
		/// Replace the HKEY tag with the location of the key.
		/// </summary>
		private static string ReplaceHkey(string strToFix, int country)
		{

			strToFix = strToFix.Replace("#HKEYSIMPLYACCOUNTING#", "Simply Accounting" );
			return strToFix;
		}

		/// <summary>
		/// Replace the product name with the correct value.
		/// </summary>
		/// <param name="strToFix">Text to possibly update</param>
		/// <returns>Revised text to use in the UI</returns>
		public static string ReplaceSimplyTags(string strToFix)
		{
			return ReplaceSimplyTagsHelper(strToFix, GetCountryCode());
		}
		public static void ReplaceAllSimplyTags(Form form)
		{
			form.Text = ReplaceSimplyTags(form.Text);
			ReplaceAllSimplyTags(form.Controls);
		}

		/// <summary>
		/// Replace the product name with the correct value in all controls.
		/// </summary>
		public static void ReplaceAllSimplyTags(Control.ControlCollection controls)
		{
			foreach (Control control in controls)
			{
				control.Text = ReplaceSimplyTags(control.Text);
				ReplaceAllSimplyTags(control.Controls);
			}
		}

		/// <summary>
		/// Gets the app data path to use in the application.
		/// </summary>
		/// <returns>String containing the path or empty string if not found.</returns>
		public static string GetCurrentAppFolder()
		{
			string tempPath = CURRAPPDATAFOLDER;
			return ReplaceSimplyTags( tempPath );
		}

	}	// class SimplyConstants
}	// namespace
