Imports RALVORIX

Public Class DialogTests
    Implements IDisposable

    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "dialogs-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("ODBCINI", Nothing)
        Environment.SetEnvironmentVariable("W3DBAV_DBNAMES", Nothing)
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub SelectDSN_ListsTheDriverManagersDataSources_AndTakesThePickedOne()
        Dim ini = Path.Combine(folder, "odbc.ini")
        File.WriteAllText(ini, "[IxtabexSales]" & vbLf & "Driver=MariaDB Unicode" & vbLf & "Server=127.0.0.1" & vbLf & vbLf &
                               "[IxtabexStock]" & vbLf & "Driver=MariaDB Unicode" & vbLf & "Server=127.0.0.1" & vbLf)
        Environment.SetEnvironmentVariable("ODBCINI", ini)
        Dim listed As New List(Of String)
        Dim driver = DialogDriver.WhenShown("frmSelectDSN",
            Sub(f)
                Dim lvw = DialogDriver.Find(Of ListView)(f, "lvwDSN")
                For Each item As ListViewItem In lvw.Items
                    listed.Add(item.Text & "=" & item.SubItems(1).Text)
                Next
                lvw.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "IxtabexStock").Selected = True
                DialogDriver.Find(Of Button)(f, "cmdOK").PerformClick()
            End Sub)
        Dim picker As New ucALSelectDSN("Data source", "before")

        picker.SelectData()

        Assert.True(driver.Shown)
        Assert.Contains("IxtabexSales=MariaDB Unicode", listed)
        Assert.Contains("IxtabexStock=MariaDB Unicode", listed)
        Assert.Equal("IxtabexStock", picker.MyValue)
    End Sub

    <Fact>
    Public Sub InputBox_GivesTheTypedText_OrEmptyAndCancelledOnCancel()
        DialogDriver.WhenShown("frmInputString",
            Sub(f)
                DialogDriver.Find(Of TextBox)(f, "txtInput").Text = "secret"
                DialogDriver.Find(Of Button)(f, "OK_Button").PerformClick()
            End Sub)
        Dim cancelled As Boolean = True
        Assert.Equal("secret", ALGUIFunctions.ALInputBox("Password", "", Password:=True, Cancelled:=cancelled))
        Assert.False(cancelled)

        DialogDriver.WhenShown("frmInputString", Sub(f) DialogDriver.Find(Of Button)(f, "Cancel_Button").PerformClick())
        Assert.Equal("", ALGUIFunctions.ALInputBox("Name", "typed", Cancelled:=cancelled))
        Assert.True(cancelled)
    End Sub

    <Fact>
    Public Sub ProgressBar_ClosesWhenItReachesItsMaximum()
        Dim bar As New frmProBar(0, 3)
        bar.ProgressMessage = "Loading"

        bar.CurVal = 1
        Assert.True(bar.Visible)
        bar.CurVal = 3

        Assert.True(bar.IsDisposed)
        Dim hidden As New frmProBar(0, 3) With {.KeepHidden = True}
        hidden.CurVal = 2
        Assert.False(hidden.Visible)
        Assert.ThrowsAny(Of ArgumentException)(Sub() hidden.CurVal = 4)
    End Sub

    <Fact>
    Public Sub DBConnection_AutoCreate_MakesThePVDBOnTheServer_WithServerAndCatalogAsItsPaths()
        Dim catalog = Path.Combine(folder, "dbnames.cfg")
        Environment.SetEnvironmentVariable("W3DBAV_DBNAMES", catalog)
        Dim conn As New ucDBConnection()
        conn.ServerAddMethod = DBAddFlagsEnum.eADT_FOLDERPATH
        conn.CatalogAddMethod = DBAddFlagsEnum.ePVDBAUTOCREATEPATH
        conn.Server = "/data/ddf"
        conn.Catalog = "/data/dat"
        conn.PVSDBName = "SALESDB"
        Assert.True(conn.RequiresAutoCreateofDependantObjects)

        conn.AutoCreateDependentObjects()
        conn.Catalog = "/data/moved"
        conn.AutoCreateDependentObjects()

        Dim server As New MELVEREL.CPVSServer()
        server.Connect()
        Assert.Equal(1, server.GetDBNamesCount())
        Assert.Equal("SALESDB", server.GetDBName(1))
        Assert.Equal("/data/ddf", server.GetDBName(1, MELVEREL.CPVSServer.eDBNameAttribute.eDBNA_DDF, "SALESDB"))
        Assert.Equal("/data/moved", server.GetDBName(1, MELVEREL.CPVSServer.eDBNameAttribute.eDBNA_DAT, "SALESDB"))
        server.DisConnect()
    End Sub

    <Fact>
    Public Sub DBConnection_AddMethods_SwapTheEntryControl_KeepingItsValue()
        Dim conn As New ucDBConnection()
        conn.Server = "dbhost"
        conn.UserID = "sa"
        conn.Password = "pw"

        conn.ServerAddMethod = DBAddFlagsEnum.ePVDBDSN
        conn.CatalogAddMethod = DBAddFlagsEnum.eADT_FOLDERPATH

        Assert.Equal("dbhost", conn.Server)
        Assert.Single(conn.Controls.OfType(Of ucALSelectDSN)())
        Assert.Single(conn.Controls.OfType(Of ucALPathBrowseTo)())
        Assert.Equal("sa", conn.UserID)
        Assert.Equal("pw", conn.Password)
        conn.PasswordAlias = "N/A"
        Assert.Empty(conn.Controls.OfType(Of ucALEnterPassword)())
    End Sub
End Class
