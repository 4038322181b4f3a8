''' <summary>
''' A fresh repository database made from the schema file that ships with FENVELIN.
''' </summary>
Public Class RepositoryFixture
    Public Const DatabaseName As String = "evdavia_datedim_tests"
    Public Shared ReadOnly ConnectionString As String = RepositoryDatabase.Server & ";Database=" & DatabaseName

    Public Sub New()
        RepositoryDatabase.Create(RepositoryDatabase.Server, DatabaseName)
    End Sub
End Class

<CollectionDefinition("Repository")>
Public Class RepositoryCollection
    Implements ICollectionFixture(Of RepositoryFixture)
End Class
