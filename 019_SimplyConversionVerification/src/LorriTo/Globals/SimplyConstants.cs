using Microsoft.Win32;
using System;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Windows.Forms;

namespace LorriTo.Globals
{
    public class SimplyConstants
    {
        //This variable should always point to the industry/region file we're testing in the SDK
        static int m_SDK_country = -1;

        public const string INTERNAL_MAJOR_VERSION = "19";
        //Registry Key
        public const string REGISTRY_LANGUAGE_KEY = @"HKEY_CURRENT_USER\Software\Sage Software\#HKEYSIMPLYACCOUNTING#\{0}\{1}";
        public const string REGISTRY_LOCAL_MACHINE_KEY = @"HKEY_LOCAL_MACHINE\SOFTWARE\Sage Software\#HKEYSIMPLYACCOUNTING#\{0}\{1}";
        public const string REGISTRY_YEAR = "2012";
        /// <summary>
        /// New Entries For Language Selection
        /// </summary>
        public const string REGISTRY_LANGUAGE_VALUE = "Language";


        private const string CURRAPPDATAFOLDER = @"\#HKEYSIMPLYACCOUNTING#";

        public static int GetCountryCode()
        {
            if (m_SDK_country != -1)
                return m_SDK_country;

            int country = 1;
            Assembly a = Assembly.GetExecutingAssembly();
            Stream stream = null;

            string[] names = a.GetManifestResourceNames();
            foreach (var name in names)
            {
                if (name.Contains("simply.cty"))
                {
                    stream = a.GetManifestResourceStream(name);
                }
            }

            if (stream == null)
                return country;

            using (BinaryReader reader = new BinaryReader(stream))
            {
                if(reader.PeekChar() != -1)
                    country = reader.ReadInt32();

            }

            return country;
        }

        public static void SetCountryCodeForSDK(int country)
        {
            m_SDK_country = country;
        }

        public static void SetCulture()
        {
            int langCode = GetLanguage();

            switch (langCode)
            {
                case LanguageCode.English:
                    System.Threading.Thread.CurrentThread.CurrentUICulture = new CultureInfo("en");
                    break;
                case LanguageCode.Spanish:
                    System.Threading.Thread.CurrentThread.CurrentUICulture = new CultureInfo("es");
                    break;
                case LanguageCode.French:
                    System.Threading.Thread.CurrentThread.CurrentUICulture = new CultureInfo("fr");
                    break;
                default:
                    System.Threading.Thread.CurrentThread.CurrentUICulture = new CultureInfo("en");
                    break;
            }
        }

        public static int GetLanguage()
        {
            //This function will try to obtain the language the user has been using
            string strToFix = ReplaceHkey(REGISTRY_LANGUAGE_KEY, GetCountryCode());
            string unfixedValue = string.Format(strToFix, REGISTRY_YEAR, GetCountryCode().ToString());

            object temp = Registry.GetValue(unfixedValue, REGISTRY_LANGUAGE_VALUE, "0") ?? "0";
            return int.Parse((string)temp);
        }

        public static string GetLocalMachineRegistryKey()
        {

            string strToFix = ReplaceHkey(REGISTRY_LOCAL_MACHINE_KEY, GetCountryCode());
            string unfixedValue = string.Format(strToFix, REGISTRY_YEAR, GetCountryCode().ToString());

            return unfixedValue;
        }

        /// <summary>
        /// Replaces all of the Simply Tags in a string, without the UI
        /// This function replaces the #HKEYSIMPLYACCOUNTING# tag because it needs the country input paramter
        /// </summary>
        /// <param name="strToFix"></param>
        /// <param name="country"></param>
        private static string ReplaceSimplyTagsHelper(string strToFix, int country)
        {
            //Try to replace all of the SIMPLY tags without the UI
            //This function replaces the #HKEYSIMPLYACCOUNTING# tag because it needs the country input paramter
            if (strToFix.Contains("#"))
            {
                strToFix = ReplaceHkey(strToFix, country);

                strToFix = strToFix.Replace("#Simply Accounting#", "LorriTo Accounting");
                strToFix = strToFix.Replace("#Simple Comptable#", "Sage Simple Comptable");
                strToFix = strToFix.Replace("#Transaction Manager#", "Transaction Manager");
                strToFix = strToFix.Replace("#gestionnaire de transactions#", "gestionnaire de transactions");
                strToFix = strToFix.Replace("#Administrador de Transacción#", "Administrador de Transacción");
            }

            return strToFix;
        }

        /// <summary>
        /// This will replace the Simply Tag #HKEYSIMPLYACCOUNTING#
        /// </summary>
        /// <param name="strToFix"></param>
        private static string ReplaceHkey(string strToFix, int country)
        {
            strToFix = strToFix.Replace("#HKEYSIMPLYACCOUNTING#", "Simply Accounting");
            return strToFix;
        }

        /// <summary>
        /// Replaces all of the Simply Tags in a string
        /// </summary>
        /// <param name="strToFix"></param>
        public static string ReplaceSimplyTags(string strToFix)
        {
            return ReplaceSimplyTagsHelper(strToFix, GetCountryCode());
        }

        /// <summary>
        /// Replaces all of the Simply Tags in a FORM
        /// </summary>
        public static void ReplaceAllSimplyTags(Form form)
        {
            form.Text = ReplaceSimplyTags(form.Text);
            ReplaceAllSimplyTags(form.Controls);
        }

        /// <summary>
        /// Replaces all of the Simply Tags in a ControlCollection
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
        /// Returns the CurrentApplicationData folder name, defaults to Simply Accounting or #HKEYSIMPLYACCOUNTING# respectively
        /// </summary>
        public static string GetCurrentAppFolder()
        {
            string folderName = SimplyConstants.CURRAPPDATAFOLDER;

            return ReplaceSimplyTags(folderName);
        }
    }
}
