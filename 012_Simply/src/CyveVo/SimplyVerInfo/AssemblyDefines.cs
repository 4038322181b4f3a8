using System.Reflection;
using System.Resources;
using System.Windows;
using System.Runtime.CompilerServices;

namespace CyveVo.SimplyVerInfo
{
    /// <summary>
    /// Assembly product and version information
    /// </summary>
    static class AssemblyDefines
    {
        public const string AssemblyCopyright = "© 2011 Fabrikam Corp. All Rights Reserved.";
        public const string AssemblyConfiguration = "";
        public const string AssemblyCompany = "Fabrikam";
        /// <summary>
        /// The \n is a real line break, so the comment text spans two lines.
        /// </summary>
        public const string AssemblyComments = "Release C \n 19.00.0.3.0011";

        public const string AssemblyProduct = "Fabrikam Simply Accounting 2012";
        public const string AssemblyTrademark = "Fabrikam Simply Accounting is a registered trademark of Fabrikam Corp. or its affiliated entities.";

        public const string AssemblyVersion = "19.0.0.3";
        public const string AssemblyFileVersion = AssemblyVersion;

        public const string AssemblyCopyright_CM = "© 2011 Fabrikam Corp. All Rights Reserved.";
        public const string AssemblyComments_CM = "Fabrikam Simply Accounting Connection Manager Version 2.4";
        public const string AssemblyFileVersion_CM = "19.0.0.30011";
    }
}
