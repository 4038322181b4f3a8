// Stand-in for the host accounting program's Simply.Domain.Utility.SimplyLanguage: the text of a key of a
// section of the program's language strings, read from a plain table (SimplyLanguage.resx beside this
// file, rows named "Section.Key"; a SimplyLanguage.<culture>.resx would hold another language).
using System.Globalization;
using System.Resources;

namespace Simply.Domain.Utility
{
    public class SimplyLanguage
    {
        public enum LANGUAGE
        {
            English,
            French,
            Spanish,
            US
        }

        private static SimplyLanguage m_instance = new SimplyLanguage();
        // The table's resource name: the project's root namespace (Simply) and this folder.
        private ResourceManager m_table = new ResourceManager("Simply.Simply.Domain.Utility.SimplyLanguage", typeof(SimplyLanguage).Assembly);

        public static SimplyLanguage Instance
        {
            get { return m_instance; }
        }

        public string GetString(string section, string key)
        {
            return GetString(section, key, CultureInfo.CurrentUICulture);
        }

        public string GetString(string section, string key, LANGUAGE language)
        {
            switch (language)
            {
                case LANGUAGE.French:
                    return GetString(section, key, CultureInfo.GetCultureInfo("fr"));
                case LANGUAGE.Spanish:
                    return GetString(section, key, CultureInfo.GetCultureInfo("es"));
                case LANGUAGE.US:
                    return GetString(section, key, CultureInfo.GetCultureInfo("en-US"));
                default:
                    return GetString(section, key, CultureInfo.GetCultureInfo("en"));
            }
        }

        /// <summary>The text of the key; the key itself when the table has no row for it.</summary>
        private string GetString(string section, string key, CultureInfo culture)
        {
            string text = m_table.GetString(section + "." + key, culture);
            return text ?? key;
        }
    }
}
