''' <summary>
''' A fresh repository database made from the schema file that ships with FENVELIN, holding two
''' folders with a report each and two tenants.
''' </summary>
Public Class RepositoryFixture
    Public Const DatabaseName As String = "evdavia_jaltevik_tests"
    Public Shared ReadOnly ConnectionString As String = RepositoryDatabase.Server & ";Database=" & DatabaseName

    Public Sub New()
        RepositoryDatabase.Create(RepositoryDatabase.Server, DatabaseName)
        Exec("INSERT INTO tenant (id, code, name) VALUES (1, 'ACME', 'Acme Ltd'), (2, 'GLOBEX', 'Globex')")
        Exec("INSERT INTO groups (id, name, type) VALUES (1, 'Sales', 'GROUP'), (2, 'Finance', 'GROUP')")
        Exec("INSERT INTO report (id, name, consolidator, published) VALUES (1, 'Sales by Region', 0, 0), (2, 'Trial Balance', 0, 0)")
        Exec("INSERT INTO group_detail (group_id, member_id, member_type) VALUES (1, 1, 1), (2, 2, 1)")
    End Sub
End Class

<CollectionDefinition("Repository")>
Public Class RepositoryCollection
    Implements ICollectionFixture(Of RepositoryFixture)
End Class
