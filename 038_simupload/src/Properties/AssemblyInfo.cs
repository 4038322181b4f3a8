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
