''' <summary>
''' CPVSServer on the stand-in of the server's management DLL, whose database names are kept in a
''' file of the test's own.
''' </summary>
Public Class PVSServerTests
    Implements IDisposable

    Private ReadOnly catalog As String = Path.Combine(Path.GetTempPath(), "dbnames-" & Guid.NewGuid().ToString("N") & ".cfg")

    Public Sub New()
        Environment.SetEnvironmentVariable("W3DBAV_DBNAMES", catalog)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("W3DBAV_DBNAMES", Nothing)
        If File.Exists(catalog) Then File.Delete(catalog)
    End Sub

    Private Function Connected(Optional ByVal server As String = "dbserver") As CPVSServer
        Dim s As New CPVSServer()
        s.Server = server
        s.User = "admin"
        s.Password = "secret"
        s.Connect()
        Return s
    End Function

    <Fact>
    Public Sub CreateListAndDrop_KeepTheNamesOnTheServer()
        Dim s = Connected()
        Assert.True(s.Connected)
        Assert.Equal(0, s.GetDBNamesCount())

        s.CreateDBName("SALES", "/data/sales/ddf", "/data/sales")
        s.CreateDBName("STOCK", "/data/stock/ddf", "/data/stock")
        s.DisConnect()
        Assert.False(s.Started)

        s = Connected()
        Assert.Equal(2, s.GetDBNamesCount())
        Dim names = s.GetDBNames(True)
        Assert.Equal("SALES", names(1, 1))
        Assert.Equal("/data/sales", names(2, 1))
        Assert.Equal("/data/sales/ddf", names(3, 1))
        Assert.Equal("STOCK", names(1, 2))
        Dim rs = s.GetDBNames()
        Assert.Equal("SALES", rs.Fields("name").Value)
        rs.MoveNext()
        Assert.Equal("/data/stock", rs.Fields("DAT").Value)
        Assert.Equal(2, rs.Fields("id").Value)

        s.DropDBName("sales")
        Assert.Equal(1, s.GetDBNamesCount())
        Assert.Equal("STOCK", s.GetDBName(1))
        Assert.Equal(9, s.EngineVersionMajor)
        s.DisConnect()
    End Sub

    <Fact>
    Public Sub ModifyDataBase_RenamesAndMovesOnlyWhatIsGiven()
        Dim s = Connected("")
        s.CreateDBName("OLD", "/ddf", "/dat")

        s.ModifyDataBase("OLD", "NEW")
        s.ModifyDataBase("NEW", , , "/moved")

        Assert.Equal("NEW", s.GetDBName(1))
        Assert.Equal("/ddf", s.GetDBName(1, CPVSServer.eDBNameAttribute.eDBNA_DDF, "NEW"))
        Assert.Equal("/moved", s.GetDBName(1, CPVSServer.eDBNameAttribute.eDBNA_DAT, "NEW"))
        s.DisConnect()
    End Sub

    <Fact>
    Public Sub ServerStatuses_AreRaisedAsErrors()
        Dim s = Connected()
        s.CreateDBName("SALES", "/ddf", "/dat")

        Assert.Contains("already exists", Assert.ThrowsAny(Of Exception)(Sub() s.CreateDBName("sales", "/x", "/y")).Message)
        Assert.Contains("does not exist", Assert.ThrowsAny(Of Exception)(Sub() s.DropDBName("MISSING")).Message)
        Assert.Contains("does not exist", Assert.ThrowsAny(Of Exception)(Sub() s.GetDBName(1, CPVSServer.eDBNameAttribute.eDBNA_DAT, "MISSING")).Message)
        Assert.Contains("Sequence number is not valid", Assert.ThrowsAny(Of Exception)(Sub() s.GetDBName(2)).Message)

        s.DisConnect()
        Assert.Contains("Invalid connection handle", Assert.ThrowsAny(Of Exception)(Sub() s.GetDBNamesCount()).Message)
        Assert.Contains("Invalid connection handle", Assert.ThrowsAny(Of Exception)(Sub() s.DropDBName("SALES")).Message)
        Assert.Equal(1, Connected().GetDBNamesCount())
    End Sub
End Class
