/*
 * Supplies the country code, UI language and product-name substitutions that the rest of the
 * program uses. GetCountryCode reads a four-byte country value from an embedded resource unless
 * SetCountryCodeForSDK has stored one. That code feeds the registry paths built by GetLanguage and
 * GetLocalMachineRegistryKey, and the tag replacement in ReplaceSimplyTags. SetCulture turns the
 * registry language number into the thread's UI culture, and ReplaceAllSimplyTags walks a form's
 * control tree so every text has its #...# tags swapped for product names.
 */
namespace LorriTo.Globals
{
    using Microsoft.Win32;
    using System;
    using System.Globalization;
    using System.IO;
    using System.Reflection;
    using System.Threading;
    using System.Windows.Forms;

    /// <summary>
    /// Numeric country codes; GetCountryCode returns CANADA when no embedded value is found, and
    /// the sequence has no 4.
    /// </summary>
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
    }

    /// <summary>
    /// Language numbers as stored in the registry Language value; SetCulture maps 0, 1 and 2 to the
    /// en, es and fr cultures.
    /// </summary>
    public class LanguageCode
    {
        public const int English = 0;
        public const int Spanish = 1;
        public const int French = 2;
    }

    public class SimplyConstants
    {
        public const string INTERNAL_MAJOR_VERSION = "19";

        /// <summary>
        /// Country override written only by SetCountryCodeForSDK; -1 means none is set, so
        /// GetCountryCode reads the embedded resource instead.
        /// </summary>
        private static int m_SDK_country = -1;

        /// <summary>
        /// Format strings whose {0} is REGISTRY_YEAR and {1} the country code, used only after
        /// ReplaceHkey has replaced the tag; for Canada the path ends in \Simply Accounting\2012\1.
        /// </summary>
        public const string REGISTRY_LANGUAGE_KEY = @"HKEY_CURRENT_USER\Software\Sage Software\#HKEYSIMPLYACCOUNTING#\{0}\{1}";
        public const string REGISTRY_LOCAL_MACHINE_KEY = @"HKEY_LOCAL_MACHINE\SOFTWARE\Sage Software\#HKEYSIMPLYACCOUNTING#\{0}\{1}";

        public const string REGISTRY_YEAR  = "2012";
    
        public const string REGISTRY_LANGUAGE_VALUE = "Language";

        private const string CURRAPPDATAFOLDER = @"\#HKEYSIMPLYACCOUNTING#";

        #region Methods

        /// <summary>
        /// Returns the override if one is set; otherwise it rescans the manifest resources on each
        /// call. The last resource whose name contains simply.cty wins, and a missing resource
        /// gives CANADA.
        /// </summary>
        public static int GetCountryCode()
        {
            if (m_SDK_country != -1)
                return m_SDK_country;

            int country = CountryCode.CANADA;
            Assembly thisProgram = Assembly.GetExecutingAssembly();

            Stream myStream = null;

            string[] resourceNames = thisProgram.GetManifestResourceNames();
            foreach (string name in resourceNames)
            {
                if (name.Contains("simply.cty"))
                {
                    myStream = thisProgram.GetManifestResourceStream(name);
                }
            }

            if (myStream == null)
            {
                return country;
            }

            // Create a BinaryReader 
            using (BinaryReader myBinaryReader = new BinaryReader(myStream))
            {
                // PeekChar returns -1 at end of stream, so an empty resource keeps CANADA;
                // otherwise the first four bytes are read as a little-endian Int32.
                if (myBinaryReader.PeekChar() != -1)
                {
                    country = myBinaryReader.ReadInt32();
                }
            }

            return country;
        }


        // Note: This method should never be used within Simply that does not use the State managemnt
        public static void SetCountryCodeForSDK(int country)
        {
            m_SDK_country = country;
        }

        public static void SetCulture()
        {
            int language = GetLanguage();

            switch (language)
            {
                case 0:
                    Thread.CurrentThread.CurrentUICulture = new CultureInfo("en");
                    break;
                case 1:
                    Thread.CurrentThread.CurrentUICulture = new CultureInfo("es");
                    break;
                case 2:
                    Thread.CurrentThread.CurrentUICulture = new CultureInfo("fr");
                    break;
                // Any language number other than 0, 1 or 2 also falls back to English.
                default:
                    Thread.CurrentThread.CurrentUICulture = new CultureInfo("en");
                    break;
            }
        }

        /// <summary>
        /// Reads the Language value under the current user's key for REGISTRY_YEAR and the current
        /// country. Registry.GetValue returns null when the key is missing and the "0" default when
        /// only the value is missing, so both cases give English. The value must be stored as a
        /// numeric string for the cast and int.Parse to succeed.
        /// </summary>
        public static int GetLanguage()
        {
            string StrKey = ReplaceHkey(REGISTRY_LANGUAGE_KEY, SimplyConstants.GetCountryCode());

            string sKey = string.Format(StrKey, REGISTRY_YEAR, SimplyConstants.GetCountryCode().ToString());
            object langVal = Microsoft.Win32.Registry.GetValue(sKey, REGISTRY_LANGUAGE_VALUE, "0");
            if (langVal == null)
                langVal = "0";
        
            return int.Parse((string)langVal);
        }


        public static String GetLocalMachineRegistryKey()
        {
            string StrKey = ReplaceHkey(REGISTRY_LOCAL_MACHINE_KEY, SimplyConstants.GetCountryCode());

            string sKey = string.Format(StrKey, REGISTRY_YEAR, SimplyConstants.GetCountryCode().ToString());

            return sKey;
        }

        /// <summary>
        /// Works in two passes: the registry tag first, then each product and tool tag in turn, so
        /// "#Transaction Manager#" becomes "Transaction Manager".
        /// </summary>
        private static string ReplaceSimplyTagsHelper(string strToFix, int country)
        {
            // if the string passed in doesn't contain the "#" delimitor, no need to go any further
            if (strToFix.Contains("#") == false)
                return strToFix;

            strToFix = ReplaceHkey(strToFix, country);

            strToFix = strToFix.Replace("#Simply Accounting#", "Contoso Simply Accounting");
            strToFix = strToFix.Replace("#Simple Comptable#", "Contoso Simple Comptable");
            strToFix = strToFix.Replace("#Transaction Manager#", "Transaction Manager");
            strToFix = strToFix.Replace("#gestionnaire de transactions#", "gestionnaire de transactions");
            strToFix = strToFix.Replace("#Administrador de Transacción#", "Administrador de Transacción");

            return strToFix;
        }

        private static string ReplaceHkey(string strToFix, int country)
        {
            strToFix = strToFix.Replace("#HKEYSIMPLYACCOUNTING#", "Simply Accounting");

            return strToFix;
        }

        /// <summary>
        /// Finds and replaces the #? tags in the strings with the corresponding country code languages
        /// </summary>
        /// <param name="strToFix">String to replace the tags in</param>
        /// <returns></returns>
        public static string ReplaceSimplyTags(string strToFix)
        {
            return SimplyConstants.ReplaceSimplyTagsHelper(strToFix, SimplyConstants.GetCountryCode());
        }

        /// <summary>
        /// Replaces tags in the form caption, then in every nested control depth-first through the
        /// collection overload below.
        /// </summary>
        public static void ReplaceAllSimplyTags(Form form)
        {
            form.Text = ReplaceSimplyTags(form.Text);

            ReplaceAllSimplyTags(form.Controls);
        }

        public static void ReplaceAllSimplyTags(Control.ControlCollection controls)
        {

            foreach (Control control in controls)
            {
                control.Text = ReplaceSimplyTags(control.Text);

                ReplaceAllSimplyTags(control.Controls);
            }
        }
        #endregion Methods

        /// <summary>
        /// Traced through ReplaceSimplyTags, the constant becomes @"\Simply Accounting", a fragment
        /// with a leading backslash that is meant to be appended to a base folder.
        /// </summary>
        public static string GetCurrentAppFolder()
        {
            string appDataFolder = CURRAPPDATAFOLDER;
            return ReplaceSimplyTags(appDataFolder);
        }
    }
}
