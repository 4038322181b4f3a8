using System.Globalization;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;

namespace LorriTo.Globals
{
    public class SimplyConstants
    {
        public const string INTERNAL_MAJOR_VERSION = "19";

        public const string REGISTRY_LANGUAGE_KEY = "HKEY_CURRENT_USER\\Software\\Sage Software\\#HKEYSIMPLYACCOUNTING#\\{0}\\{1}";
        public const string REGISTRY_LOCAL_MACHINE_KEY = "HKEY_LOCAL_MACHINE\\SOFTWARE\\Sage Software\\#HKEYSIMPLYACCOUNTING#\\{0}\\{1}";
        public const string REGISTRY_YEAR = "2012";
        public const string REGISTRY_LANGUAGE_VALUE = "Language";

        private const string CURRAPPDATAFOLDER = "\\#HKEYSIMPLYACCOUNTING#";

        static int m_SDK_country = - 1;

        #region Product/Country and Locale Issues
        public static int GetCountryCode()
        {
            if (m_SDK_country != -1)
            {
                return m_SDK_country; // SDK Hack
            }

            int country = CountryCode.CANADA;

            Assembly assembly = Assembly.GetExecutingAssembly();
            System.IO.Stream countryStream = null;
            string[] manifestResources = assembly.GetManifestResourceNames();
            foreach (string s in manifestResources)
            {
                if (s.Contains("simply.cty"))
                {
                    countryStream = assembly.GetManifestResourceStream(s);
                }
            }

            if (countryStream == null)
            {
                return country;
            }

            using (System.IO.BinaryReader reader = new System.IO.BinaryReader(countryStream))
            {
                if (reader.PeekChar() != -1)
                {
                    country = reader.ReadInt32();
                }
            }

            return country;
        }

        /// <summary>
        /// This function is meant for the SDK only. We have no country to base this on.
        /// </summary>
        /// <param name="country"></param>
        public static void SetCountryCodeForSDK(int country)
        {
            m_SDK_country = country;
        }

        public static void SetCulture()
        {
            int nLanguage = GetLanguage();

            switch (nLanguage)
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
                default:// english
                    Thread.CurrentThread.CurrentUICulture = new CultureInfo("en");
                    break;
            }
        }

        public static int GetLanguage()
        {
            string key = ReplaceHkey(REGISTRY_LANGUAGE_KEY, GetCountryCode());
            string regPath = string.Format(key, REGISTRY_YEAR, GetCountryCode().ToString());
            object languageVal = Microsoft.Win32.Registry.GetValue(regPath, REGISTRY_LANGUAGE_VALUE, "0");
            if (languageVal == null)
            {
                return LanguageCode.English;
            }
            return System.Int32.Parse((string)languageVal);
        }

        /// <summary>
        /// Return the Local Machine instance of the user's registry key. (Cannot be blanked.)
        /// </summary>
        /// <returns>Key in form of HKEYLOCALMACHINE\Blahhh</returns>
        public static string GetLocalMachineRegistryKey()
        {
            string key = ReplaceHkey(REGISTRY_LOCAL_MACHINE_KEY, GetCountryCode());
            string wholeKey = string.Format(key, REGISTRY_YEAR, GetCountryCode().ToString());
            return wholeKey;
        }

        #endregion
        
        #region Helper Methods : Registry Dynamic Names
        /// <summary>
        /// Pass country, since it's a problem on a thread-to-thread basis.
        /// </summary>
        /// <param name="strToFix"></param>
        /// <param name="country"></param>
        /// <returns></returns>
        private static string ReplaceSimplyTagsHelper(string strToFix, int country)
        {
            if (!strToFix.Contains("#"))
            {
                return strToFix;
            }
            // The REPLACE method will throw an exception for a zero length array
            // make sure we have the country before this function is called
            System.Diagnostics.Debug.Assert(country != 0, "Country should not be zero");
            
            #region HKEY Replace Token
            strToFix = ReplaceHkey(strToFix, country);
            #endregion

            #region Replace Name Token

            strToFix = strToFix.Replace("#Simply Accounting#", "LorriTo Accounting");
            strToFix = strToFix.Replace("#Simple Comptable#", "Sage Simple Comptable");

            strToFix = strToFix.Replace("#Transaction Manager#", "Transaction Manager");
            strToFix = strToFix.Replace("#gestionnaire de transactions#", "gestionnaire de transactions");
            strToFix = strToFix.Replace("#Administrador de Transacción#", "Administrador de Transacción"); // not translated

            #endregion

            return strToFix;
        }

        /// <summary>
        /// break out replacing the hkey token so that we can call the function w/o needing to replace the product name token
        /// </summary>
        /// <param name="strToFix"></param>
        /// <param name="country"></param>
        /// <returns></returns>
        private static string ReplaceHkey(string strToFix, int country)
        {
            strToFix = strToFix.Replace("#HKEYSIMPLYACCOUNTING#", "Simply Accounting");
            return strToFix;
        }

        /// <summary>
        /// Replace registry keys with HKEY_CURRENT_USER\Software\#HKEYSIMPLYACCOUNTING#\2005\SimplyAcctUser
        /// with the localized name instead of #HKEYSIMPLYACCOUNTING#
        /// </summary>
        /// <param name="strToFix">Key name to replace with a string</param>
        /// <returns>Replaced key name</returns>
        public static string ReplaceSimplyTags(string strToFix)
        {
            return ReplaceSimplyTagsHelper(strToFix, GetCountryCode());
        }

        /// <summary>
        /// Function to make the head of the ReplaceSimplyTags() calls prettier.
        /// </summary>
        /// <param name="form">The form (this)</param>
        public static void ReplaceAllSimplyTags(Form form)
        {
            form.Text = ReplaceSimplyTags(form.Text);
            ReplaceAllSimplyTags(form.Controls);
        }

        /// <summary>
        /// Recursive version.
        /// </summary>
        /// <param name="controls">The control collection from the form that wants its text fixed.</param>
        public static void ReplaceAllSimplyTags(Control.ControlCollection controls)
        {
            foreach (Control control in controls)
            {
                control.Text = ReplaceSimplyTags(control.Text);
                ReplaceAllSimplyTags(control.Controls);
            }
        }

        #endregion

        public static string GetCurrentAppFolder()
        {
            string appFolder = CURRAPPDATAFOLDER;
            return SimplyConstants.ReplaceSimplyTags(appFolder);
        }
    }
}
