using System.Collections.Generic;
using System.Drawing;
using Evdavia.NET.Integration.Interfaces;
using Evdavia.NET.Types;
using LorriTo.BI.Integration;
using Simply.Domain.Utility;
using Xunit;

namespace LorriTo.Tests
{
    public class BridgeTests
    {
        static Bridge NewBridge(string culture, params string[] variables)
        {
            Bridge bridge = new Bridge();
            bridge.SessionVariables = new Dictionary<string, ISessionVariable>();
            for (int i = 0; i < variables.Length; i += 2)
            {
                bridge.SessionVariables[variables[i]] = new SessionVariable(variables[i], variables[i + 1]);
            }
            bridge.CultureCode = culture;
            return bridge;
        }

        [Fact]
        public void WhiteLabelNamesFollowTheCulture()
        {
            IWhiteLabelling english = NewBridge("en").WhiteLabelling;
            Assert.Equal("LorriTo Business Intelligence", english.ProductName);
            Assert.Equal("LorriTo Accounting", english.IntegratedProductName);
            Assert.Equal("Report Manager", english.ReportManagerAlias);

            IWhiteLabelling french = NewBridge("fr").WhiteLabelling;
            Assert.Equal("LorriTo Informatique décisionnelle", french.ProductName);
            Assert.Equal("Gestionnaire de sécurité", french.SecurityManagerAlias);
            Assert.Equal("2012", french.IntegratedProductVersion);
        }

        [Fact]
        public void SplashScreenIsChosenByEditionAndCulture()
        {
            // The placeholder images differ in size: Advanced 80 high, Standard 75; width 120 for
            // English, 121 French, 122 Spanish, 123 US English.
            Assert.Equal(new Size(120, 80), NewBridge("en", "@SplashScreenAdv@", "1").WhiteLabelling.SplashScreenImage.Size);
            Assert.Equal(new Size(121, 75), NewBridge("fr", "@SplashScreenAdv@", "0").WhiteLabelling.SplashScreenImage.Size);
            Assert.Equal(new Size(122, 80), NewBridge("es", "@SplashScreenAdv@", "1").WhiteLabelling.SplashScreenImage.Size);
            Assert.Equal(new Size(123, 75), NewBridge("en-US", "@SplashScreenAdv@", "0").WhiteLabelling.SplashScreenImage.Size);
            Assert.True(NewBridge("en").WhiteLabelling.SplashScreenEnabled);
        }

        [Fact]
        public void RepositoryFollowsTheLanguageOfTheSession()
        {
            IIntegrator french = NewBridge("fr", "@SIMLANGUAGECODE@", "french");
            Assert.Equal(SAIInfo.RepositoryPath_FR, french.Repository.Path);
            Assert.Equal("MetaDataFR.cab", french.Repository.MetaDataCAB);
            Assert.Equal("TemplatesFR.cab", french.Repository.TemplatesCAB);

            IIntegrator english = NewBridge("en", "@SIMLANGUAGECODE@", "English");
            Assert.Equal(SAIInfo.RepositoryPath_EN, english.Repository.Path);
            Assert.Equal("MetaData.cab", english.Repository.MetaDataCAB);
        }

        [Fact]
        public void LicencesComeFromTheHostsSession()
        {
            ILicensor told = NewBridge("en", "@SAIUserLicenses@", "2", "@DBAmdinToolLicensed@", "1", "@RegisteredCompanyName@", "Sample Company").Licensing;
            Assert.Equal(2, told.ReportManagerLicenses);
            Assert.True(told.AdministratorToolLicensed);
            Assert.Equal("Sample Company", told.RegisteredCompanyName);

            ILicensor untold = NewBridge("en").Licensing;
            Assert.Equal(5, untold.ReportManagerLicenses);
            Assert.False(untold.AdministratorToolLicensed);
            Assert.False(untold.OLAPManagerLicensed);
            Assert.Equal(0, untold.TrialMechanismDays);
            Assert.Equal("", untold.RegisteredCompanyName);
        }

        [Fact]
        public void DatabaseIsTheHostsAndCommunityIsOff()
        {
            IIntegrator bridge = NewBridge("en");
            Assert.Equal((eConnectionTypes)118, bridge.DatabaseSystemType);
            Assert.False(bridge.FeautrueSupport.Community);
            Assert.True(bridge.FeautrueSupport.SecurityManager);
        }
    }
}
