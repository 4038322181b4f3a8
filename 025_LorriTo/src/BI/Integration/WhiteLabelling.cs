/*
 * Supplies the host's branding, meaning product names, tool aliases and images, localized through
 * the static SAICultureInfo.Code. Most text aliases are looked up in the NET_SAI resources with a
 * CultureInfo built from that code, and one goes through SimplyLanguage.Instance instead. Images
 * are bitmaps embedded in the executing assembly. The splash screen picks the advanced or standard
 * image from the @SplashScreenAdv@ session variable, then lets GetImageFileName add a culture
 * suffix. Each image property returns a new Bitmap on every read.
 */
using System;
using System.Text;
using System.Reflection;
using System.Globalization;

using Evdavia.NET;
using Evdavia.NET.Types;
using Evdavia.NET.Integration.Interfaces;
using Evdavia.NET.Integration.Base;

using System.Drawing;

using Simply.ResourcePool;
using Simply.Domain.Utility;

namespace LorriTo.BI.Integration
{
    internal class WhiteLabelling : MyWhiteLabelling
    {
        /// <summary>
        /// Kept so the splash screen can read the bridge's session variables at the moment it is
        /// requested.
        /// </summary>
        Bridge m_bridge;

        public WhiteLabelling(Bridge bridge)
        {
            m_bridge = bridge;
        }

        public override string ProductName
        {
            get
            {
                // Upper-casing turns "fr" into "FR"; CultureInfo names ignore case, so both name
                // the same culture for the resource lookup.
                return (ResourceUtil.GetString("NET_SAI", "SAI_ProductName",
                    new CultureInfo(SAICultureInfo.Code.ToUpper())));
            }
        }

        public override string IntegratedProductName
        {
            get
            {
                // Uses the same resource key as Licensing.IntegrationPartner, so both return the
                // same text for a given culture.
                return (ResourceUtil.GetString("NET_SAI", "SAI_IntegrationPartner",
                    new CultureInfo(SAICultureInfo.Code.ToUpper())));
            }
        }

        public override string IntegratedProductVersion
        {
            // The version text is fixed and does not follow the session or the culture.
            get { return "2012"; }
        }

        public override string HelpAboutSolutionAlias
        {
            get
            {
                // Unlike the other aliases, this one goes through SimplyLanguage.Instance rather
                // than a CultureInfo built from SAICultureInfo.Code.
                return SimplyLanguage.Instance.GetString("NET_SAI", "SAI_AboutMenuItem");
            }
        }

        public override bool HelpAboutEnabled
        {
            get { return false; }
        }

        public override bool SplashScreenEnabled
        {
            get { return true; }
        }

        public override Image SplashScreenImage
        {
            get 
            {
                Assembly assembly = Assembly.GetExecutingAssembly();

                // Only the exact value "1" selects the advanced image; any other value picks the
                // standard one before the culture suffix is added.
                if (m_bridge.SessionVariables["@SplashScreenAdv@"].Value.Equals("1"))
                    return new Bitmap(assembly.GetManifestResourceStream(
                            GetImageFileName("LorriTo.BI.Integration.Splash_SAI_Advanced.bmp")));
                else
                    return new Bitmap(assembly.GetManifestResourceStream(
                            GetImageFileName("LorriTo.BI.Integration.Splash_SAI_Standard.bmp")));
            }
        }

        public override Image AppIcon
        {
            get 
            {
                // Icon resource names are used as written, without the culture suffix that
                // GetImageFileName adds to splash images.
                Assembly assembly = Assembly.GetExecutingAssembly();
                return new Bitmap(assembly.GetManifestResourceStream(
                        "LorriTo.BI.Integration.SAIAppIcon.bmp"));
            }
        }

        public override Image ReportManagerIcon
        {
            get 
            {
                Assembly assembly = Assembly.GetExecutingAssembly();
                return new Bitmap(assembly.GetManifestResourceStream(
                        "LorriTo.BI.Integration.SAIReportMgrIcon.bmp"));
            }
        }

        public override Image AdminToolIcon
        {
            get 
            {
                Assembly assembly = Assembly.GetExecutingAssembly();
                return new Bitmap(assembly.GetManifestResourceStream(
                        "LorriTo.BI.Integration.SAIAdminToolIcon.bmp"));
            }
        }

        public override Image SecurityManagerIcon
        {
            get 
            {
               Assembly assembly = Assembly.GetExecutingAssembly();
               return new Bitmap(assembly.GetManifestResourceStream(
                       "LorriTo.BI.Integration.SAISecurityMgrIcon.bmp"));
            }
        }

        // Support options - hyperlinks supplied to support the product licensed
        public override string AcademyURL
        {
            get 
            {
                return (string.Empty);
            }
        }

        public override string KnowledgbaseURL
        {
            get 
            {
                return (string.Empty);
            }
        }

        public override string OnlineForrumURL
        {
            get 
            {
                return (string.Empty);
            }
        }

        public override string WebSiteHomeURL
        {
            get
            {
                return (string.Empty);
            }
        }

        public override string PoweredByEvdaviaWebPage
        {
            get
            {
                return (string.Empty);
            }
        }

        public override string AdministratorAlias
        {
            get
            {
                // Each alias builds a new CultureInfo on every read, so a change to
                // SAICultureInfo.Code shows on the next access.
                return (ResourceUtil.GetString("NET_SAI", "SAI_AdminTool",
                    new CultureInfo(SAICultureInfo.Code.ToUpper())));
            }
        }

        public override string SecurityManagerAlias
        {
            get 
            { 
                return (ResourceUtil.GetString("NET_SAI", "SAI_SecurityManager",
                    new CultureInfo(SAICultureInfo.Code.ToUpper()))); 
            }
        }

        public override string ReportManagerAlias
        {
            get 
            { 
                return (ResourceUtil.GetString("NET_SAI", "SAI_RptManager",
                    new CultureInfo(SAICultureInfo.Code.ToUpper()))); 
            }
        }

        public override string ViewerAlias
        {
            get 
            { 
                return (ResourceUtil.GetString("NET_SAI", "SAI_RptViewer",
                    new CultureInfo(SAICultureInfo.Code.ToUpper()))); 
            }
        }

        public override string CommunityAlias
        {
            get 
            { 
                return (ResourceUtil.GetString("NET_SAI", "SAI_Community",
                    new CultureInfo(SAICultureInfo.Code.ToUpper()))); 
            }
        }

        public override string GeneratorAlias
        {
            get { return (ResourceUtil.GetString("NET_SAI", "SAI_ExcelGenie",
                    new CultureInfo(SAICultureInfo.Code.ToUpper()))); }
        }

        public override string ETLManagerAlias
        {
            get { return (ResourceUtil.GetString("NET_SAI", "SAI_ELTManager",
                    new CultureInfo(SAICultureInfo.Code.ToUpper()))); }
        }

        /// <summary>
        /// Inserts a culture suffix before the extension of a manifest resource name. For
        /// "LorriTo.BI.Integration.Splash_SAI_Standard.bmp", the code "fr" gives
        /// "..._Standard_FR.bmp" and "es" gives "..._Standard_ES.bmp". The code "en-us" appends
        /// "US" with no underscore. Any other code, including the starting "EN", leaves the name as
        /// it was.
        /// </summary>
        private string GetImageFileName(string fileName)
        {
            string newName = string.Empty;
            int iLoc;

            // LastIndexOf finds the extension's dot rather than a namespace dot, so the suffix
            // lands just before ".bmp".
            iLoc = fileName.LastIndexOf('.');

            if (string.Compare(SAICultureInfo.Code.ToLower(), "fr", true) == 0)
            {
                newName = fileName.Substring(0, iLoc) + "_FR";
            }
            else if (string.Compare(SAICultureInfo.Code.ToLower(), "es", true) == 0)
            {
                newName = fileName.Substring(0, iLoc) + "_ES";
            }
            else if (string.Compare(SAICultureInfo.Code.ToLower(), "en-us", true) == 0)
            {
                newName = fileName.Substring(0, iLoc) + "US";
            }
            else //English - don't add extension
            {
                newName = fileName.Substring(0, iLoc);
            }

            // Appending from iLoc puts the dot and extension back after the suffix.
            newName += fileName.Substring(iLoc);
            return newName;
        }

    }
}
