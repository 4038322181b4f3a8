// Stand-in for the host accounting program's Simply.ResourcePool.ResourceUtil: the text of a key of a
// section of the program's language strings in a given culture, read from the same table as
// SimplyLanguage (SimplyLanguage.resx and its culture files, rows named "Section.Key").
using System.Globalization;
using System.Resources;

namespace Simply.ResourcePool
{
    public static class ResourceUtil
    {
        private static ResourceManager m_table = new ResourceManager("Simply.Simply.Domain.Utility.SimplyLanguage", typeof(ResourceUtil).Assembly);

        /// <summary>The text of the key in the culture; the key itself when the table has no row for it.</summary>
        public static string GetString(string section, string key, CultureInfo culture)
        {
            return m_table.GetString(section + "." + key, culture) ?? key;
        }
    }
}
