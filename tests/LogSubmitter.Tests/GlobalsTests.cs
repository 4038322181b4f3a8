using System.Globalization;
using System.Threading;
using LorriTo.Globals;
using Microsoft.Win32;
using SimplyTools.Tests;
using Xunit;

namespace LogSubmitter.Tests
{
    public class GlobalsTests
    {
        [Fact]
        public void ReplaceSimplyTags_ReplacesTheProductAndRegistryTags()
        {
            Assert.Equal("LorriTo Accounting Connection Manager", SimplyConstants.ReplaceSimplyTags("#Simply Accounting# Connection Manager"));
            Assert.DoesNotContain("#", SimplyConstants.ReplaceSimplyTags(SimplyConstants.REGISTRY_LANGUAGE_KEY));
            Assert.Equal("no tags", SimplyConstants.ReplaceSimplyTags("no tags"));
        }

        [Fact]
        public void CountryCode_IsCanadaWithoutTheCountryResource_UnlessTheSdkSetsOne()
        {
            Assert.Equal(CountryCode.CANADA, SimplyConstants.GetCountryCode());
            SimplyConstants.SetCountryCodeForSDK(CountryCode.USA);
            try
            {
                Assert.Equal(CountryCode.USA, SimplyConstants.GetCountryCode());
            }
            finally
            {
                SimplyConstants.SetCountryCodeForSDK(-1);
            }
        }

        [Fact]
        public void Language_IsEnglishWithoutTheRegistryKey_ElseTheStoredOne()
        {
            const int country = 99; // a country of its own, so its key is the test's
            string key = string.Format(SimplyConstants.ReplaceSimplyTags(SimplyConstants.REGISTRY_LANGUAGE_KEY), SimplyConstants.REGISTRY_YEAR, country);
            string subKey = key.Substring(@"HKEY_CURRENT_USER\".Length);
            CultureInfo culture = Thread.CurrentThread.CurrentUICulture;
            SimplyConstants.SetCountryCodeForSDK(country);
            try
            {
                Registry.CurrentUser.DeleteSubKeyTree(subKey, false);
                Assert.Equal(LanguageCode.English, SimplyConstants.GetLanguage());

                Registry.SetValue(key, SimplyConstants.REGISTRY_LANGUAGE_VALUE, LanguageCode.French.ToString());
                Assert.Equal(LanguageCode.French, SimplyConstants.GetLanguage());
                SimplyConstants.SetCulture();
                Assert.Equal("fr", Thread.CurrentThread.CurrentUICulture.Name);
            }
            finally
            {
                Thread.CurrentThread.CurrentUICulture = culture;
                SimplyConstants.SetCountryCodeForSDK(-1);
                Registry.CurrentUser.DeleteSubKeyTree(subKey, false);
            }
        }
    }
}
