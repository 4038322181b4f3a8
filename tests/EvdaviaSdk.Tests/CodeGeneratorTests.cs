using System.CodeDom.Compiler;
using Evdavia.NET.Integration.Code.Generator;
using Microsoft.CSharp;
using Xunit;

namespace EvdaviaSdk.Tests
{
    public class CodeGeneratorTests
    {
        [Fact]
        public void GeneratedCodeCompilesAgainstTheSdk()
        {
            string code = CSharp.SDKInstantiate() + CSharp.SDKLanguage("fr") + CSharp.SDKSetConn("db-host", "company", "sa", "secret") +
                          CSharp.SDKSetTenant("T1") + CSharp.SDKSetSystemUser("ann") + CSharp.SDKRowSecurity("Orders.Region", "='North'") +
                          CSharp.SDKLaunchModule(eEvdaviaModules.eAdminTool) + CSharp.SDKRunReport(42) + CSharp.SDKRelease();
            Assert.Contains("oIntegrator.LanguageCode = \"fr\";", code);
            Assert.Contains("oIntegrator.Launcher.LaunchAdministratorTool();", code);
            Assert.Contains("oIntegrator.Launcher.LaunchReport(42);", code);
            Assert.DoesNotContain("@", code);

            CompilerParameters parameters = new CompilerParameters { GenerateInMemory = true };
            parameters.ReferencedAssemblies.Add(typeof(Evdavia.NET.Integration.SDK.Integrator).Assembly.Location);
            parameters.ReferencedAssemblies.Add(typeof(Evdavia.NET.Integration.Interfaces.ILauncher).Assembly.Location);
            CompilerResults results = new CSharpCodeProvider().CompileAssemblyFromSource(parameters,
                "class Host { static void Launch() {\n" + code + "} }");
            Assert.Empty(results.Errors);
        }
    }
}
