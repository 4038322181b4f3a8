''' <summary>
''' A fresh repository database for the tests, made from the schema file that ships with FENVELIN;
''' each test assembly has its own (evdavia_ixtabex_tests, evdavia_ralvorix_tests).
''' </summary>
Public Class RepositoryFixture
    Public Shared ReadOnly DatabaseName As String = "evdavia_" & GetType(RepositoryFixture).Assembly.GetName().Name.Replace(".", "_").ToLower()
    Public Shared ReadOnly ConnectionString As String = RepositoryDatabase.Server & ";Database=" & DatabaseName

    Public Sub New()
        RepositoryDatabase.Create(RepositoryDatabase.Server, DatabaseName)
    End Sub
End Class

<CollectionDefinition("Repository")>
Public Class RepositoryCollection
    Implements ICollectionFixture(Of RepositoryFixture)
End Class
