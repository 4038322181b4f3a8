''' <summary>
''' A fresh repository database made from the schema file that ships with FENVELIN, holding two
''' tenants, two connection types and a cached connection of each tenant.
''' </summary>
Public Class RepositoryFixture
    Public Const DatabaseName As String = "evdavia_tenantviewer_tests"
    Public Const ServerConnectionString As String = "Driver={MariaDB Unicode};Server=127.0.0.1;Port=3306;Uid=enterprise;Pwd=enterprise;InitStmt=SET sql_mode='MSSQL,IGNORE_SPACE'"
    Public Shared ReadOnly ConnectionString As String = ServerConnectionString & ";Database=" & DatabaseName

    Public Sub New()
        Dim server As New CData(ServerConnectionString)
        server.ExecTransaction("DROP DATABASE IF EXISTS " & DatabaseName)
        server.ExecTransaction("CREATE DATABASE " & DatabaseName)
        Dim lines = IO.File.ReadAllLines(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Schema", "repository.sql"))
        Dim script As String = String.Join(vbLf, lines.Where(Function(l) Not l.StartsWith("--")))
        For Each statement As String In script.Split({";" & vbLf}, StringSplitOptions.RemoveEmptyEntries)
            If statement.Trim() <> "" Then Exec(statement)
        Next
        Exec("INSERT INTO tenant (id, code, name) VALUES (1, 'ACME', 'Acme Ltd'), (2, 'GLOBEX', 'Globex')")
        Exec("INSERT INTO connection_type (id, name) VALUES (1, 'SQL Server'), (2, 'MariaDB')")
    End Sub

    Public Shared Sub Exec(ByVal sql As String)
        Dim db As New CData(ConnectionString)
        db.ExecTransaction(sql)
    End Sub

    Public Shared Function Scalar(ByVal sql As String) As Object
        Return New CData(ConnectionString).ExecuteScalar(sql)
    End Function
End Class

<CollectionDefinition("Repository")>
Public Class RepositoryCollection
    Implements ICollectionFixture(Of RepositoryFixture)
End Class
