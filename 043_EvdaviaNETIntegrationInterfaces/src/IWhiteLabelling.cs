/*
 * Read-only branding: product names and tool aliases, icons, support links with their menu
 * captions, a powered-by option, and help-about and splash screen settings. ShowHelpAbout is the
 * only method; every other member is a getter, so an implementer fixes all of these values.
 */
namespace Evdavia.NET.Integration.Interfaces
{
    #region Using
    using System.Drawing; 
    #endregion

    public interface IWhiteLabelling
    {
        string ProductName { get; }
        string IntegratedProductName { get; }
        string IntegratedProductVersion { get; }
        string ReportManagerAlias { get; }
        string AdministratorAlias { get; }
        string OLAPManagerAlias { get; }
        string ViewerAlias { get; }
        string ETLManagerAlias { get; }
        string CommunityAlias { get; }
        string GeneratorAlias { get; }
        string SecurityManagerAlias { get; }
        
        /// <summary>
        /// System.Drawing images; the first eight share names with the object-typed getters of
        /// IAppIconsCOMInterop.
        /// </summary>
        Image AppIcon { get; }
        Image ReportManagerIcon { get; }    
        Image AdminToolIcon { get; }    
        Image OLAPIcon { get; }    
        Image ViewerIcon { get; }    
        Image ETLManagerIcon { get; }    
        Image LicenseManagerIcon { get; }    
        Image SecurityManagerIcon { get; }
        Image DownloadCommunityIcon { get; }

        string WebSiteHomeURL { get; }
        string KnowledgbaseURL { get; }
        string AcademyURL { get; }
        string OnlineForrumURL { get; }
        string DownloadCommunityURL { get; }

        /// <summary>
        /// Menu captions, one for each URL above, in the same order.
        /// </summary>
        string WebSiteHomeMenu { get; }
        string KnowledgbaseMenu { get; }
        string AcademyMenu { get; }
        string OnlineForrumMenu { get; }
        string DownloadCommunityMenu { get; }
        
        bool IncludePoweredByEvdavia { get; }
        string PoweredByEvdaviaWebPage { get; }
        string DataDictionaryLink { get; }

        bool HelpAboutEnabled { get; }
        void ShowHelpAbout();
        bool SplashScreenEnabled { get; }
        Image SplashScreenImage { get; }
        /// <summary>
        /// Read-only here, whereas ISplashScreen.StatusColor can also be set.
        /// </summary>
        Color SplashScreenStatusForeColor { get; }
        string HelpAboutSolutionAlias { get; }
    }
}
