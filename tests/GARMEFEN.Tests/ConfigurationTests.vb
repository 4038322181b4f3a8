<Collection("Repository")>
Public Class ConfigurationTests

    <Fact>
    Public Sub AConnectionValueIsResolvedFromTheSettingsFileOrTakenAsIs()
        Dim otherIni As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "other.ini")
        IO.File.WriteAllText(otherIni, "[Publisher]" & vbLf & "SVDConnectionString=DSN=Other" & vbLf)

        Dim configured As New CSAASDB("")
        Assert.Equal(RepositoryFixture.ConnectionString, configured.ConnectionString)
        Assert.True(configured.UsingSQLServer)
        Dim fromIni As New CSAASDB("INI:" & otherIni)
        Assert.Equal("DSN=Other", fromIni.ConnectionString)
        Assert.False(fromIni.UsingSQLServer)
        Dim fromSvd As New CSAASDB("SVD:DSN=Repository")
        Assert.Equal("DSN=Repository", fromSvd.ConnectionString)
        Assert.False(fromSvd.UsingSQLServer)
        Assert.Equal("DSN=Literal", New CSAASDB("DSN=Literal").ConnectionString)
    End Sub

    <Fact>
    Public Sub AnUploadFolderThatIsNotSetIsRefused()
        Assert.Throws(Of UploadDataPathNotSetException)(Function() New CSAASManager().GetUploadDataPath)
    End Sub

    <Fact>
    Public Sub AUnionReportIsToldFromItsConsolidatorType()
        Dim db As New CData(RepositoryFixture.ConnectionString)
        db.ExecTransaction("INSERT INTO report (name, consolidator) VALUES ('Union of two', 3)")
        Dim unionID = CLng(db.ExecuteScalar("SELECT MAX(id) FROM report"))
        db.ExecTransaction("INSERT INTO report (name, consolidator) VALUES ('Plain', 0)")
        Dim plainID = CLng(db.ExecuteScalar("SELECT MAX(id) FROM report"))

        Dim manager As New CReportManager(RepositoryFixture.ConnectionString)
        Assert.True(manager.IsUnionReport(unionID))
        Assert.False(manager.IsUnionReport(plainID))
    End Sub

End Class
