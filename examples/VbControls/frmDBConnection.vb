''' <summary>
''' A ucDBConnection for the database name given, set to create its dependent objects: Create has 009 MELVEREL
''' drop and create the name on the database server (the W3DBAV stand-in); the list shows the server's names.
''' </summary>
Public Class frmDBConnection
    Inherits Form

    Private ReadOnly conn As New ucDBConnection With {.Dock = DockStyle.Top, .Height = 120}
    Private WithEvents btnCreate As New Button With {.Text = "Create", .Dock = DockStyle.Top}
    Private ReadOnly lstNames As New ListBox With {.Dock = DockStyle.Fill}

    Public Sub New(ByVal databaseName As String)
        Text = "Database " & databaseName
        Size = New Size(560, 360)
        conn.ServerAddMethod = DBAddFlagsEnum.eADT_FOLDERPATH
        conn.CatalogAddMethod = DBAddFlagsEnum.ePVDBAUTOCREATEPATH
        conn.UserAlias = "N/A"
        conn.PasswordAlias = "N/A"
        conn.CatalogCaption = "Data path"
        conn.ServerCaption = "Dictionary path"
        conn.PVSDBName = databaseName
        btnCreate.Text = "Create " & databaseName
        Controls.Add(lstNames)
        Controls.Add(btnCreate)
        Controls.Add(conn)
        ShowNames()
    End Sub

    Private Sub btnCreate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCreate.Click
        If conn.RequiresAutoCreateofDependantObjects Then conn.AutoCreateDependentObjects()
        ShowNames()
    End Sub

    Private Sub ShowNames()
        lstNames.Items.Clear()
        Dim server As New MELVEREL.CPVSServer()
        server.Connect()
        For i As Integer = 1 To server.GetDBNamesCount()
            Dim name As String = server.GetDBName(i)
            lstNames.Items.Add(name & " | " & server.GetDBName(i, MELVEREL.CPVSServer.eDBNameAttribute.eDBNA_DDF, name) & " | " & server.GetDBName(i, MELVEREL.CPVSServer.eDBNameAttribute.eDBNA_DAT, name))
        Next
        server.DisConnect()
    End Sub
End Class
