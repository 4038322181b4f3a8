using System.Reflection;
using CyveVo.SimplyVerInfo;

// General Information about an assembly is controlled through the following
// set of attributes. Change these attribute values to modify the information
// associated with an assembly.

[assembly: AssemblyTitle("")]
[assembly: AssemblyDescription("")]
[assembly: AssemblyConfiguration(AssemblyDefines.AssemblyConfiguration)]
[assembly: AssemblyCompany(AssemblyDefines.AssemblyCompany)]
[assembly: AssemblyProduct(AssemblyDefines.AssemblyProduct)]
[assembly: AssemblyCopyright(AssemblyDefines.AssemblyCopyright)]
[assembly: AssemblyTrademark(AssemblyDefines.AssemblyTrademark)]
[assembly: AssemblyCulture("")]

[assembly: AssemblyVersion(AssemblyDefines.AssemblyVersion)]
[assembly: AssemblyFileVersion(AssemblyDefines.AssemblyFileVersion)]



namespace CyveVo.SimplyVerInfo
{
    static class AssemblyDefines
    {
	    // make sure you include the © symbol.
	    public const string AssemblyCopyright = "© 2011 Contoso Corporation. All Rights Reserved.";
        public const string AssemblyConfiguration = "";
        public const string AssemblyCompany = "Contoso";
	    public const string AssemblyProduct = "Contoso Simply Accounting 2012";
	    public const string AssemblyTrademark = "Contoso Simply Accounting is a registered trademark of Contoso Corporation or its affiliated entities.";
        public const string AssemblyComments = "Release C \n 19.00.0.3.0011";
        // Version is the major and minor version numbers 
        public const string AssemblyVersion = "19.0.0.3";
        public const string AssemblyFileVersion = "19.0.0.3";
        public const string AssemblyCopyright_CM = "© 2011 Contoso Corporation. All Rights Reserved.";
        public const string AssemblyComments_CM = "Contoso Simply Accounting Connection Manager Version 2.4";
        public const string AssemblyFileVersion_CM = "19.0.0.3" + "0011"; // internal
    }
}
