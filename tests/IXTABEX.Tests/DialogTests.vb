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
        Environment.SetEnvironmentVariable("OUTLOOK_OUTBOX", Nothing)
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
        Assert.Equal(listed.Distinct().Count(), listed.Count)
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
    Public Sub Email_SendsTheBodyAsTyped_WithEachAttachmentOnce_AndAgainOnASecondSend()
        Dim outbox = Path.Combine(folder, "outbox")
        Environment.SetEnvironmentVariable("OUTLOOK_OUTBOX", outbox)
        Dim first = Path.Combine(folder, "first.txt")
        Dim second = Path.Combine(folder, "second.txt")
        File.WriteAllText(first, New String("a"c, 3000))
        File.WriteAllText(second, New String("b"c, 3000))
        Using f As New Form() With {.Name = "host"}
            Dim mail As New UcEmail()
            ' Added while the mail item is still being made, so it waits for the batch.
            mail.AddAttachment(first, CompressFile:=False)
            f.Controls.Add(mail)
            f.Show()
            Dim deadline = Date.Now.AddSeconds(20)
            Do While Not mail.Button_Send.Enabled AndAlso Date.Now < deadline
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
            mail.AddAttachment(second, CompressFile:=False)
            Assert.Equal("6kb", mail.Panel_AttachmentSize.Controls.OfType(Of TextBox)().Single().Text)
            mail.CloseOnComplete = False
            mail.Textbox_To.Text = "someone@example.com"
            mail.Textbox_Body.Text = "1 < 2 & 3 > 0"

            For i As Integer = 1 To 2
                Dim sent = DialogDriver.WhenShown("", Sub(box) box.Close())
                mail.Button_Send.PerformClick()
                Assert.True(sent.Shown)
            Next
        End Using

        Dim messages = Directory.GetFiles(outbox, "*.eml")
        Assert.Equal(2, messages.Length)
        For Each message In messages
            Dim eml = File.ReadAllText(message)
            Dim html = Text.RegularExpressions.Regex.Match(eml, "text/html; charset=utf-8\r\nContent-Transfer-Encoding: base64\r\n\r\n([^-]*)").Groups(1).Value
            Assert.Contains("1 &lt; 2 &amp; 3 &gt; 0", Text.Encoding.UTF8.GetString(Convert.FromBase64String(html)))
            Assert.Contains("filename=""first.txt""", eml)
            Assert.Contains("filename=""second.txt""", eml)
        Next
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
