namespace Evdavia.NET.Integration.Base
{
    #region using
    using System.Drawing;
    using Evdavia.NET.Integration.Interfaces;
    #endregion

    /// <summary>
    /// White labelling a partner leaves alone: no names, icons or links, no help about box and
    /// no splash screen.
    /// </summary>
    public class MyWhiteLabelling : IWhiteLabelling
    {
        public virtual string ProductName { get { return string.Empty; } }
        public virtual string IntegratedProductName { get { return string.Empty; } }
        public virtual string IntegratedProductVersion { get { return string.Empty; } }
        public virtual string ReportManagerAlias { get { return string.Empty; } }
        public virtual string AdministratorAlias { get { return string.Empty; } }
        public virtual string OLAPManagerAlias { get { return string.Empty; } }
        public virtual string ViewerAlias { get { return string.Empty; } }
        public virtual string ETLManagerAlias { get { return string.Empty; } }
        public virtual string CommunityAlias { get { return string.Empty; } }
        public virtual string GeneratorAlias { get { return string.Empty; } }
        public virtual string SecurityManagerAlias { get { return string.Empty; } }

        public virtual Image AppIcon { get { return null; } }
        public virtual Image ReportManagerIcon { get { return null; } }
        public virtual Image AdminToolIcon { get { return null; } }
        public virtual Image OLAPIcon { get { return null; } }
        public virtual Image ViewerIcon { get { return null; } }
        public virtual Image ETLManagerIcon { get { return null; } }
        public virtual Image LicenseManagerIcon { get { return null; } }
        public virtual Image SecurityManagerIcon { get { return null; } }
        public virtual Image DownloadCommunityIcon { get { return null; } }

        public virtual string WebSiteHomeURL { get { return string.Empty; } }
        public virtual string KnowledgbaseURL { get { return string.Empty; } }
        public virtual string AcademyURL { get { return string.Empty; } }
        public virtual string OnlineForrumURL { get { return string.Empty; } }
        public virtual string DownloadCommunityURL { get { return string.Empty; } }

        public virtual string WebSiteHomeMenu { get { return string.Empty; } }
        public virtual string KnowledgbaseMenu { get { return string.Empty; } }
        public virtual string AcademyMenu { get { return string.Empty; } }
        public virtual string OnlineForrumMenu { get { return string.Empty; } }
        public virtual string DownloadCommunityMenu { get { return string.Empty; } }

        public virtual bool IncludePoweredByEvdavia { get { return false; } }
        public virtual string PoweredByEvdaviaWebPage { get { return string.Empty; } }
        public virtual string DataDictionaryLink { get { return string.Empty; } }

        public virtual bool HelpAboutEnabled { get { return false; } }
        public virtual void ShowHelpAbout() { }
        public virtual bool SplashScreenEnabled { get { return false; } }
        public virtual Image SplashScreenImage { get { return null; } }
        public virtual Color SplashScreenStatusForeColor { get { return Color.Black; } }
        public virtual string HelpAboutSolutionAlias { get { return string.Empty; } }
    }
}
