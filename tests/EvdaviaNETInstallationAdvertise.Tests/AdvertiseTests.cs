using System.IO;
using System.Reflection;
using Microsoft.Win32;
using Xunit;

public class AdvertiseTests
{
    const string Key = @"HKEY_LOCAL_MACHINE\SOFTWARE\Evdavia (Pty) Ltd\BICORE";

    static readonly System.Type program = Assembly.Load("EvdaviaNETInstallationAdvertise")
        .GetType("Evdavia.NET.Installation.Advertise.Program");

    static void Run(params string[] args)
    {
        program.GetMethod("Main", BindingFlags.NonPublic | BindingFlags.Static).Invoke(null, new object[] { args });
    }

    [Fact]
    public void InstallAppendsThisFolderOnceAndUninstallRemovesIt()
    {
        string here = Path.GetDirectoryName(new System.Uri(program.Assembly.CodeBase).LocalPath);
        object saved = Registry.GetValue(Key, "AppPaths", null);
        try
        {
            Registry.SetValue(Key, "AppPaths", "/opt/other");
            Run();
            Run();
            Assert.Equal("/opt/other;" + here, Registry.GetValue(Key, "AppPaths", ""));
            Run("-u");
            Assert.Equal("/opt/other", Registry.GetValue(Key, "AppPaths", ""));
        }
        finally
        {
            Registry.SetValue(Key, "AppPaths", saved ?? "");
        }
    }
}
