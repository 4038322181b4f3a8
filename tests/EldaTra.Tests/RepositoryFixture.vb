''' <summary>
''' A fresh repository database made from the schema file that ships with FENVELIN, holding two
''' folders, two containers with a report each, a role and two users.
''' </summary>
Public Class RepositoryFixture
    Public Const DatabaseName As String = "evdavia_eldatra_tests"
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
        Exec("INSERT INTO groups (id, name, type) VALUES (1, 'Sales', 'GROUP'), (2, 'Finance', 'GROUP')")
        Exec("INSERT INTO container (id, name) VALUES (1, 'Orders'), (2, 'Ledger')")
        Exec("INSERT INTO report (id, name) VALUES (1, 'Sales by Region'), (2, 'Trial Balance')")
        Exec("INSERT INTO report_entity (report_id, report_entity_type_id, entity_id) VALUES (1, 1, 1), (2, 1, 2)")
        Exec("INSERT INTO role (name, access_mode, object_access_mode, admint_access_mode, admint_object_access_mode) VALUES ('Sales Team', 2, 1, 2, 2)")
        Exec("INSERT INTO accesor (name, pswd, type_id, barred) VALUES ('alice', 'a', 1, 0), ('bob', 'b', 1, 0)")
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
