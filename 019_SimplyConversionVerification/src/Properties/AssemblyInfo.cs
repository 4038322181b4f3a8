using System.Reflection;
using System.Runtime.CompilerServices;
using CyveVo.SimplyVerInfo;

[assembly: AssemblyTitle("Simply Conversion Verification")]
[assembly: AssemblyCompany(AssemblyDefines.AssemblyCompany)]
[assembly: AssemblyProduct(AssemblyDefines.AssemblyProduct)]
[assembly: AssemblyCopyright(AssemblyDefines.AssemblyCopyright)]
[assembly: AssemblyTrademark(AssemblyDefines.AssemblyTrademark)]
[assembly: AssemblyVersion(AssemblyDefines.AssemblyVersion)]
[assembly: AssemblyFileVersion(AssemblyDefines.AssemblyFileVersion)]

[assembly: InternalsVisibleTo("SimplyConversionVerification.Tests")]
[assembly: InternalsVisibleTo("SimplyConversionVerification.Sample")]
