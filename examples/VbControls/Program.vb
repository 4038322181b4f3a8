''' <summary>
''' Does the host's part for the VB control libraries: makes the repository database, then shows
''' the tenant grid. VbControls.exe [name of the new tenant]; without a name the input box asks.
''' </summary>
Module Program

    Public Sub Main(ByVal args() As String)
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
        Dim db As New CData(server)
        db.ExecTransaction("DROP DATABASE IF EXISTS " & database)
        db.ExecTransaction("CREATE DATABASE " & database)
        db = New CData(server & ";Database=" & database)
        Dim lines = File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Schema", "repository.sql"))
        Dim script As String = String.Join(vbLf, lines.Where(Function(l) Not l.StartsWith("--")))
        For Each statement As String In script.Split({";" & vbLf}, StringSplitOptions.RemoveEmptyEntries)
            If statement.Trim() <> "" Then db.ExecTransaction(statement)
        Next
        Dim first As New TenantEntity(server & ";Database=" & database) With {.Code = "HQ", .Name = "Head office"}
        first.Save()
    End Sub

End Module
