''' <summary>
''' A fresh repository database from the schema file that ships with FENVELIN (Schema/repository.sql
''' beside the program): the test fixtures and the VbControls example link this one file.
''' </summary>
Public Module RepositoryDatabase

    ''' <summary>
    ''' The tests' MariaDB server, in the session mode of the repository connections (see repository.sql).
    ''' </summary>
    Public Const Server As String = "Driver={MariaDB Unicode};Server=127.0.0.1;Port=3306;Uid=enterprise;Pwd=enterprise;InitStmt=SET sql_mode='MSSQL,IGNORE_SPACE,NO_BACKSLASH_ESCAPES'"

    ''' <summary>
    ''' Drops the database on the server, creates it again and runs the schema file's statements in it.
    ''' </summary>
    Public Sub Create(ByVal server As String, ByVal database As String)
        Dim db As New FENVELIN.CData(server)
        db.ExecTransaction("DROP DATABASE IF EXISTS " & database)
        db.ExecTransaction("CREATE DATABASE " & database)
        db = New FENVELIN.CData(server & ";Database=" & database)
        Dim lines = IO.File.ReadAllLines(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Schema", "repository.sql"))
        Dim script As String = String.Join(vbLf, lines.Where(Function(l) Not l.StartsWith("--")))
        For Each statement As String In script.Split({";" & vbLf}, StringSplitOptions.RemoveEmptyEntries)
            If statement.Trim() <> "" Then db.ExecTransaction(statement)
        Next
    End Sub

End Module
