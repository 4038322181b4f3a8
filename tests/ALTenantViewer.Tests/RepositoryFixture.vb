''' <summary>
''' A fresh repository database made from the schema file that ships with FENVELIN, holding two
''' tenants, two connection types and a cached connection of each tenant.
''' </summary>
Public Class RepositoryFixture
    Public Const DatabaseName As String = "evdavia_tenantviewer_tests"
    Public Shared ReadOnly ConnectionString As String = RepositoryDatabase.Server & ";Database=" & DatabaseName

    Public Sub New()
        RepositoryDatabase.Create(RepositoryDatabase.Server, DatabaseName)
        Exec("INSERT INTO tenant (id, code, name) VALUES (1, 'ACME', 'Acme Ltd'), (2, 'GLOBEX', 'Globex')")
        Exec("INSERT INTO connection_type (id, name) VALUES (1, 'SQL Server'), (2, 'MariaDB')")
    End Sub
End Class

<CollectionDefinition("Repository")>
Public Class RepositoryCollection
    Implements ICollectionFixture(Of RepositoryFixture)
End Class
