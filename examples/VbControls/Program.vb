''' <summary>
''' Does the host's part for the VB control libraries: makes the repository database, then shows
''' the tenant grid. VbControls.exe [name of the new tenant]; without a name the input box asks.
''' VbControls.exe explorer &lt;repository file&gt; shows the explorer instead, VbControls.exe dbconnection
''' &lt;name&gt; the database connection.
''' </summary>
Module Program

    Public Sub Main(ByVal args() As String)
        If args.Length > 1 AndAlso args(0) = "explorer" Then
            Application.Run(New frmExplorer(args(1)))
            Return
        End If
        If args.Length > 1 AndAlso args(0) = "dbconnection" Then
            Application.Run(New frmDBConnection(args(1)))
            Return
        End If
        Dim server As String = Configuration.ConfigurationManager.AppSettings("Server")
        Dim database As String = Configuration.ConfigurationManager.AppSettings("Database")
        CreateRepository(server, database)

        Dim name As String = If(args.Length > 0, args(0), "")
        Application.Run(New frmVbControls(server & ";Database=" & database, name))
    End Sub

    ''' <summary>
    ''' A fresh database from the schema file that ships beside FENVELIN.
    ''' </summary>
    Private Sub CreateRepository(ByVal server As String, ByVal database As String)
        RepositoryDatabase.Create(server, database)
        Dim first As New cTenant(server & ";Database=" & database) With {.Code = "HQ", .Name = "Head office"}
        first.Save()
    End Sub

End Module
