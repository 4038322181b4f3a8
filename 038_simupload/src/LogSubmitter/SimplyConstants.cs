/*
 * Finds the edition's country code in an embedded resource and uses it to build registry key
 * paths. The language code read from one of those keys picks the current thread's UI culture.
 * Tag-substitution helpers then turn '#'-delimited placeholders into product names in strings,
 * form captions and nested control texts. Each public helper calls GetCountryCode again, so the
 * resource is reopened on every call.
 */
using System;
using System.Windows.Forms;
using System.IO;
using System.Reflection;
using System.Globalization;
using System.Threading;

namespace LogSubmitter
{
    public class SimplyConstants
    {
        public const string INTERNAL_MAJOR_VERSION = "18";
        /// <summary>
        /// {0} receives REGISTRY_YEAR and {1} the country code once ReplaceHkey has swapped the
        /// #HKEYSIMPLYACCOUNTING# tag; GetLanguage reads the Language value under this key.
        /// </summary>
        public const string REGISTRY_LANGUAGE_KEY = @"HKEY_CURRENT_USER\Software\Sage Software\#HKEYSIMPLYACCOUNTING#\{0}\{1}";
        public const string REGISTRY_LOCAL_MACHINE_KEY = @"HKEY_LOCAL_MACHINE\SOFTWARE\Sage Software\#HKEYSIMPLYACCOUNTING#\{0}\{1}";

        public const string REGISTRY_YEAR = "2011";
        public const string REGISTRY_LANGUAGE_VALUE = "Language";
        private const string CURRAPPDATAFOLDER = @"\#HKEYSIMPLYACCOUNTING#";

        public static int GetCountryCode()
        {
            // Falls back to CANADA when no matching resource exists or the resource is empty.
            int _iCountryCode = (int)CountryCode.CANADA;
            Assembly thisExe = System.Reflection.Assembly.GetExecutingAssembly();
            System.IO.Stream file = null;
            string[] resources = thisExe.GetManifestResourceNames();

            foreach (string s in resources)
            {
                // If several resource names contain this text, the last one listed wins, since
                // each match overwrites file.
                if (s.Contains("simply.cty"))
                {
                    file = thisExe.GetManifestResourceStream(s);
                }
            }

            if (file == null)
                return _iCountryCode;

            using (BinaryReader _oReader = new BinaryReader(file))
            {
                // The first four bytes are read as a little-endian Int32, so a resource holding
                // bytes 06 00 00 00 yields INDIA.
                if (_oReader.PeekChar() != -1)
                    _iCountryCode = _oReader.ReadInt32();
            }

            return _iCountryCode;
        }

        /// <summary>
        /// Sets only the calling thread's UI culture, so resource lookup follows the language but
        /// number and date formatting do not; any code other than 0, 1 or 2 falls back to English.
        /// </summary>
        public static void SetCulture()
        {
            int iLanguageCode = GetLanguage();
            switch (iLanguageCode)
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
        /// Gets the language code (determines which language should be used) set for the application.
        /// </summary>
        public static int GetLanguage()
        {
            string _sLanguageKey = ReplaceHkey(REGISTRY_LANGUAGE_KEY, GetCountryCode());
            string _sKey = string.Format(_sLanguageKey, REGISTRY_YEAR, GetCountryCode().ToString());
            // GetValue returns the supplied default "0" when the value is missing, but null when
            // the key itself is missing, which is why the null check below is still needed.
            object _oValue = Microsoft.Win32.Registry.GetValue(_sKey, REGISTRY_LANGUAGE_VALUE, LanguageCode.English.ToString());
            if (_oValue == null)
                _oValue = LanguageCode.English.ToString();
            // The stored value must be a string of digits; any other string makes int.Parse throw.
            int _iLanguageCode = int.Parse( (string) _oValue);
            return _iLanguageCode;
        }

        /// <summary>
        /// Gets the current simply registry install path in HKEY_LOCAL_MACHINE
        /// </summary>
        public static string GetLocalMachineRegistryKey()
        {
            // Same path shape as the language key in GetLanguage, but rooted in
            // HKEY_LOCAL_MACHINE; only the key path is returned, nothing is read.
            string _sLocalMachineKey = ReplaceHkey(REGISTRY_LOCAL_MACHINE_KEY, GetCountryCode());
            string _sKey = string.Format(_sLocalMachineKey, REGISTRY_YEAR, GetCountryCode().ToString());
            return _sKey;
        }

        /// <summary>
        /// helper function to replace the simply tags for product suite and individual product names
        /// </summary>
        private static string ReplaceSimplyTagsHelper(string strToFix, int country)
        {
            // Strings with no '#' cannot contain a tag, so they skip every replacement.
            if (!strToFix.Contains("#"))
            {
                return strToFix;
            }

            // Each tag becomes plain text without the '#' marks, e.g. "#Transaction Manager# help"
            // turns into "Transaction Manager help"; text outside the listed tags is kept as is.
            strToFix = ReplaceHkey(strToFix, country);
            strToFix = strToFix.Replace("#Simply Accounting#", "Fabrikam Simply Accounting");
            strToFix = strToFix.Replace("#Simple Comptable#", "Fabrikam Simple Comptable");
            strToFix = strToFix.Replace("#Transaction Manager#", "Transaction Manager");
            strToFix = strToFix.Replace("#gestionnaire de transactions#", "gestionnaire de transactions");
            strToFix = strToFix.Replace("#Administrador de Transacción#", "Administrador de Transacción");

            return strToFix;
        }//end ReplaceSimplyTagsHelper

        /// <summary>
        /// helper function to replace the HKEY tags
        /// </summary>
        private static string ReplaceHkey(string strToFix, int country)
        {
            // The country argument does not affect the result; every edition maps to the same
            // folder name.
            strToFix = strToFix.Replace("#HKEYSIMPLYACCOUNTING#", "Simply Accounting");
            return strToFix;
        }//end ReplaceHkey

        public static string ReplaceSimplyTags(string strToFix)
        {
            return ReplaceSimplyTagsHelper(strToFix, GetCountryCode());
        }//end ReplaceSimplyTags

        /// <summary>
        /// Replaces all instances of the #Simply# tag on all controls of the form.
        /// </summary>
        /// <param name="form"></param>
        public static void ReplaceAllSimplyTags(Form form)
        {
            // The form's own caption is handled here because its Controls collection does not
            // include the form itself.
            form.Text = ReplaceSimplyTags(form.Text);
            ReplaceAllSimplyTags(form.Controls);
        }//end ReplaceAllSimplyTags

        /// <summary>
        /// Replaces all Simply tags on each control in the given collection, and recurses through each control in the collection, until all have been replaced.
        /// </summary>
        /// <param name="controls"></param>
        public static void ReplaceAllSimplyTags(Control.ControlCollection controls)
        {
            // Works depth-first: each control's Text is rewritten before its children, and every
            // Text is reassigned even when nothing changes.
            foreach (Control _oControl in controls)
            {
                _oControl.Text = ReplaceSimplyTags(_oControl.Text);
                ReplaceAllSimplyTags(_oControl.Controls);
            }
        }//end ReplaceAllSimplyTags

        public static string GetCurrentAppFolder()
        {
            // The leading backslash is kept, so the result is a single path segment such as
            // \Simply Accounting.
            string appFolder = CURRAPPDATAFOLDER;
            return ReplaceSimplyTags(appFolder);
        }//end GetCurrentAppFolder
    }
}
