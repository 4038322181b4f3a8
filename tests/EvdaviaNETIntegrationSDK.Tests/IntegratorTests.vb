Imports Evdavia.NET.Integration.Interfaces

<Collection("Repository")>
Public Class IntegratorTests

    <Fact>
    Public Sub LoadsThePartnerLibraryNamedInLoadIni()
        Dim integrator As New Integrator()
        integrator.LanguageCode = "fr"
        integrator.AddSessionVariable("@RegisteredCompanyName@", "Sample Company", False)
        integrator.LoadLicenseIntegrationLibrary()

        Dim partner As IIntegrator = integrator.Specifics
        Assert.Equal("LorriTo.BI.Integration.Bridge", partner.GetType().FullName)
        Assert.Equal("LorriTo Informatique décisionnelle", partner.WhiteLabelling.ProductName)
        Assert.Equal("Sample Company", partner.Licensing.RegisteredCompanyName)
        Assert.Equal(118, CInt(integrator.DatabaseConnectionDetails.ConnectionType))
        integrator.Validate2()
    End Sub

    <Fact>
    Public Sub LoadingFailsOnABadLoadIni()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "evdavia_load_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim ini As String = Path.Combine(folder, "LOAD.INI")
        Dim load = Sub() Call New Integrator().LoadLicenseIntegrationLibrary(folder)

        Assert.Contains("LOAD.INI is missing", Assert.Throws(Of Exception)(load).Message)

        File.WriteAllText(ini, "[Main]" & vbLf & "LoaderClass=LorriTo.BI.Integration.Bridge" & vbLf)
        Assert.Contains("The Loader setting  has not been set", Assert.Throws(Of Exception)(load).Message)

        File.WriteAllText(ini, "[Main]" & vbLf & "Loader=LorriTo.dll" & vbLf & "LoaderClass=LorriTo.BI.Integration.Bridge" & vbLf)
        Assert.Contains("LorriTo.dll is missing", Assert.Throws(Of Exception)(load).Message)

        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LorriTo.dll"), Path.Combine(folder, "LorriTo.dll"))
        File.WriteAllText(ini, "[Main]" & vbLf & "Loader=LorriTo.dll" & vbLf & "LoaderClass=LorriTo.BI.Integration.NoSuchBridge" & vbLf)
        Assert.Contains("Could not load LorriTo.BI.Integration.NoSuchBridge", Assert.Throws(Of Exception)(load).Message)

        ' A class that is no integration class
        File.WriteAllText(ini, "[Main]" & vbLf & "Loader=LorriTo.dll" & vbLf & "LoaderClass=LorriTo.BI.Integration.FeatureSupport" & vbLf)
        Assert.Throws(Of InvalidCastException)(load)
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub UnlicensedModulesAreRefused()
        Dim integrator As Integrator = RepositoryFixture.NewIntegrator("@SAIUserLicenses@", "0")
        integrator.SystemUser.User = "ann"
        Dim launcher As Launcher = integrator.Launcher

        Assert.Equal(0, integrator.ReportManagerLicenses())
        Assert.Equal("Report Manager not licesned", Assert.Throws(Of Exception)(Sub() launcher.LaunchReportManager()).Message)
        Assert.Equal("Administrator Tool not licesned", Assert.Throws(Of Exception)(Sub() launcher.LaunchAdministratorTool()).Message)
        Assert.Equal("OLAP Manager not licesned", Assert.Throws(Of Exception)(Sub() launcher.LaunchOLAPManager()).Message)
        Assert.Equal("ETL Manager not licesned", Assert.Throws(Of Exception)(Sub() launcher.LaunchETLManager()).Message)
        Assert.Equal("Community module is not supported by LorriTo Business Intelligence", Assert.Throws(Of Exception)(Sub() launcher.LaunchCommunity()).Message)
    End Sub

    <Fact>
    Public Sub NoTrialRunsAndTheLicenceManagerRefuses()
        Dim integrator As Integrator = RepositoryFixture.NewIntegrator()
        Assert.Equal(0, integrator.TrialMechanismDays())
        Assert.Equal(-1L, integrator.TrialDaysRemaining())

        integrator.Launcher.ResetTrial()
        Assert.EndsWith("refused: not licensed", RepositoryFixture.EngineLine("KILLTIMEBOMB"))
        integrator.Launcher.LaunchLicenseManager()
        Assert.EndsWith("refused: not licensed", RepositoryFixture.EngineLine("LICMAN"))
    End Sub

    <Fact>
    Public Sub SplashScreenShowsThePartnersImage()
        Dim integrator As Integrator = RepositoryFixture.NewIntegrator()
        Dim splash As ISplashScreen = integrator.SplashScreen
        splash.Status("Opening the repository")
        Dim shown = Windows.Forms.Application.OpenForms.OfType(Of Evdavia.NET.WinUI.Splash)().Single()
        Assert.Equal(New Drawing.Size(120, 75), shown.BackgroundImage.Size)
        Assert.Equal("Opening the repository", shown.Controls(0).Text)
        splash.Close()
        Assert.Empty(Windows.Forms.Application.OpenForms.OfType(Of Evdavia.NET.WinUI.Splash)())
    End Sub

    <Fact>
    Public Sub SyncUsersAddsTheMissingUsers()
        Dim integrator As Integrator = RepositoryFixture.NewIntegrator()
        Assert.True(integrator.SyncUsers({"ann", "bob"}, {"ann"}, "pw", "T1"))
        Assert.True(integrator.SyncUsers({"ann", "cy"}, {}, "pw", "T1"))

        Dim users As String() = New Evdavia.NET.Security.SecurityManager(RepositoryFixture.ConnectionString).GetUserNames("T1")
        Assert.Equal({"ann", "bob", "cy"}, users.OrderBy(Function(u) u).ToArray())
    End Sub

    <Fact>
    Public Sub SyncUsersGivesTheAdminsAdministratorsAndTheOthersTheTenantsUsersRole()
        Dim integrator As Integrator = RepositoryFixture.NewIntegrator()
        Assert.True(integrator.SyncUsers({"carol", "dave", "alice"}, {"dave"}, "pw", "BETA1"))

        Dim roles As Data.DataTable = New FENVELIN.CData(RepositoryFixture.ConnectionString).GetDataTable(
            "SELECT CONCAT(accesor.name, ':', role.name) FROM accesor " &
            "INNER JOIN tenant_accesors ON tenant_accesors.accesor_id = accesor.id INNER JOIN tenant ON tenant.id = tenant_accesors.tenant_id " &
            "INNER JOIN role_assign ON role_assign.accesor_id = accesor.id INNER JOIN role ON role.id = role_assign.role_id " &
            "WHERE tenant.code = 'BETA1' ORDER BY accesor.name")
        Assert.Equal({"alice:Users", "carol:Users", "dave:Administrators"}, roles.Rows.Cast(Of Data.DataRow)().Select(Function(r) CStr(r(0))))
    End Sub

End Class
