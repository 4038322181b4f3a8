''' <summary>
''' A fresh repository database made from the schema file that ships with FENVELIN, and the
''' program's settings file (garmefen.ini beside the tests) pointing the business objects at it.
''' </summary>
Public Class RepositoryFixture
    Public Const DatabaseName As String = "evdavia_garmefen_tests"
    Public Shared ReadOnly ConnectionString As String = RepositoryDatabase.Server & ";Database=" & DatabaseName

    Public Sub New()
        RepositoryDatabase.Create(RepositoryDatabase.Server, DatabaseName)
        IO.File.WriteAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "garmefen.ini"),
                             "[Publisher]" & vbLf & "SVDConnectionString=" & ConnectionString & vbLf & "SQLSVD=1" & vbLf)
    End Sub

    ''' <summary>
    ''' Runs one statement of the test's own data, each ? taking the next of the values as a parameter,
    ''' and returns the new row's id.
    ''' </summary>
    Public Shared Function Insert(ByVal sql As String, ByVal ParamArray values() As Object) As Integer
        Exec(sql, values)
        Return CInt(Scalar("SELECT MAX(id) FROM " & sql.Split(" "c)(2)))
    End Function
End Class

<CollectionDefinition("Repository")>
Public Class RepositoryCollection
    Implements ICollectionFixture(Of RepositoryFixture)
End Class
