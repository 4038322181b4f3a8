/*
 * Holds two process-wide statics. One is the culture code string, starting at "EN", which Bridge
 * sets and WhiteLabelling and Licensing read. The other is the language enum, which Bridge sets
 * and Repository reads.
 */
using Simply.ResourcePool;
using Simply.Domain.Utility;

namespace LorriTo.BI.Integration
{
    internal abstract class SAICultureInfo
    {
        private static string m_cultureInfo = "EN";

        public static string Code
        {
            get
            {
                return m_cultureInfo;
            }
            set
            {
                m_cultureInfo = value;
            }
        }
    }

    internal abstract class SAILanguageCode
    {
        private static SimplyLanguage.LANGUAGE m_cultureInfo;

        public static SimplyLanguage.LANGUAGE Code
        {
            get
            {
                return m_cultureInfo;
            }
            set
            {
                m_cultureInfo = value;
            }
        }
    }
}
