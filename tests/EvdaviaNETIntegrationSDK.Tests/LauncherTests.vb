<Collection("Repository")>
Public Class LauncherTests

    <Fact>
    Public Sub ReportLaunchHandsTheSessionToTheEngine()
        Dim integrator As Integrator = RepositoryFixture.NewIntegrator()
        integrator.TenantCode = "T-1"
        integrator.RepositoryCode = "R1"
        integrator.SystemUser.User = "ann"
        integrator.AddSessionVariable("Region", "North-East", True)
        With integrator.DatabaseConnectionDetails
            .Server = "db-host"
            .Catalog = "company"
            .UserName = "sa"
            .Password = "secret"
        End With
        integrator.Launcher.AddRowMask("Orders.Amount", ">100")

        Assert.True(integrator.Launcher.LaunchReport(7) > 0)
        Dim line As String = RepositoryFixture.EngineLine("-R7 ")
        Assert.Contains("-R7 -Iann -9{ROWMASK:Orders.Amount}{>100} -J{TENANT_CODE=T-1}{REPOSCODE=R1}{DBTYPE=118}{_privatePSWDAUTOGET=1}{_privateDBSERVER=db-host}{_privateDBCATALOG=company}{_privateDBUSER=sa}{_privateDBPASSWORD=", line)
        Assert.Contains("{_publicRegion=North-East}", line)
        Assert.DoesNotContain("secret", line)
    End Sub

    <Fact>
    Public Sub LaunchesNeedAUserAndRowMasksAField()
        Dim integrator As Integrator = RepositoryFixture.NewIntegrator()
        Assert.Contains("[Integrator.SystemUser.User] must be set", Assert.Throws(Of Exception)(Sub() integrator.Launcher.LaunchReport(7)).Message)
        Assert.Throws(Of Exception)(Sub() integrator.Launcher.AddRowMask("Region", "='North'"))
    End Sub

    <Fact>
    Public Sub RequestsAreCheckedBeforeTheyRun()
        Dim integrator As Integrator = RepositoryFixture.NewIntegrator()
        integrator.SystemUser.User = "ann"
        Assert.Contains("The request 999999 does not exist", Assert.Throws(Of Exception)(Sub() integrator.Launcher.LaunchReportRequestUnattended(999999)).Message)

        Dim db As New FENVELIN.CData(RepositoryFixture.ConnectionString)
        db.ExecTransaction("INSERT INTO request (name, ReportID, UserName) VALUES ('queued', 7, 'ann')")
        Dim requestID As Long = CLng(db.ExecuteScalar("SELECT MAX(id) FROM request"))
        Assert.True(integrator.Launcher.LaunchReportRequestUnattended(requestID) > 0)
        Assert.NotNull(RepositoryFixture.EngineLine("-RQU" & requestID & " -Iann"))

        ' An attended launch runs at once: no window stands in its way (a shown one is closed, which would cancel it).
        Dim timer As New Windows.Forms.Timer With {.Interval = 500}
        AddHandler timer.Tick, Sub()
                                   For Each form In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form)().ToArray()
                                       form.Close()
                                   Next
                               End Sub
        timer.Start()
        Try
            Assert.True(integrator.Launcher.LaunchReportRequest(requestID) > 0)
        Finally
            timer.Stop()
        End Try
        Assert.NotNull(RepositoryFixture.EngineLine("-RQ" & requestID & " -Iann"))

        ' The same command, for a request server to run later, is handed over encrypted.
        Dim encrypted As String = integrator.Launcher.GetCommandEncrypted_LaunchReportRequestUnattended(requestID)
        Assert.NotEmpty(encrypted)
        Assert.DoesNotContain("-RQU", encrypted)
    End Sub

    <Fact>
    Public Sub ViewerRunsTheReportTheUserPicks()
        Dim db As New FENVELIN.CData(RepositoryFixture.ConnectionString)
        db.ExecTransaction("INSERT INTO report (name, description) VALUES ('Viewed', 'A report to view')")
        db.ExecTransaction("INSERT INTO group_detail (group_id, member_id, member_type) SELECT 1, MAX(id), 1 FROM report")
        Dim reportID As Long = CLng(db.ExecuteScalar("SELECT MAX(id) FROM report"))
        Dim integrator As Integrator = RepositoryFixture.NewIntegrator()
        integrator.SystemUser.User = "ann"

        ' The user takes the report the list offers.
        Dim timer As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   For Each form In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form)().ToArray()
                                       If form.AcceptButton IsNot Nothing Then form.AcceptButton.PerformClick()
                                   Next
                               End Sub
        timer.Start()
        Try
            Assert.True(integrator.Launcher.LaunchViewer() > 0)
        Finally
            timer.Stop()
        End Try
        Assert.NotNull(RepositoryFixture.EngineLine("-R" & reportID & " -Iann"))
    End Sub

    <Fact>
    Public Sub SecurityManagerAndTenantViewerOpenOnTheRepository()
        Dim integrator As Integrator = RepositoryFixture.NewIntegrator()
        Dim manager = Diagnostics.Process.GetProcessById(integrator.Launcher.LaunchSecurityManager(True))
        Dim viewer = Diagnostics.Process.GetProcessById(integrator.Launcher.LaunchTenantViewer())
        Try
            ' Each runs from its folder beside the engine (SM/, TV/), loads its own DLLs there and stays open.
            Assert.False(manager.WaitForExit(10000))
            Assert.False(viewer.WaitForExit(1000))
            ' The Security Manager opened the repository the launcher passed: it made the default roles there.
            Dim db As New FENVELIN.CData(RepositoryFixture.ConnectionString)
            Assert.Equal(1, CInt(db.ExecuteScalar("SELECT COUNT(*) FROM role WHERE name = 'Administrators'")))
        Finally
            If Not manager.HasExited Then manager.Kill()
            If Not viewer.HasExited Then viewer.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub MetadataMustExistInTheRepository()
        Dim integrator As Integrator = RepositoryFixture.NewIntegrator()
        integrator.Launcher.EnsureMetaDataExists()

        Dim kept As String = RepositoryFixture.RepositoryFile & ".kept"
        File.Move(RepositoryFixture.RepositoryFile, kept)
        Try
            Assert.Contains("could not be created", Assert.Throws(Of Exception)(Sub() integrator.Launcher.EnsureMetaDataExists()).Message)
            Assert.NotNull(RepositoryFixture.EngineLine("NOACTION"))
        Finally
            File.Move(kept, RepositoryFixture.RepositoryFile)
        End Try
    End Sub

End Class
