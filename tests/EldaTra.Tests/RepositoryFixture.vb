''' <summary>
''' A fresh repository database made from the schema file that ships with FENVELIN, holding two
''' folders, two containers with a report each, a role and two users.
''' </summary>
Public Class RepositoryFixture
    Public Const DatabaseName As String = "evdavia_eldatra_tests"
    Public Shared ReadOnly ConnectionString As String = RepositoryDatabase.Server & ";Database=" & DatabaseName

    Public Sub New()
        RepositoryDatabase.Create(RepositoryDatabase.Server, DatabaseName)
        Exec("INSERT INTO groups (id, name, type) VALUES (1, 'Sales', 'GROUP'), (2, 'Finance', 'GROUP')")
        Exec("INSERT INTO container (id, name) VALUES (1, 'Orders'), (2, 'Ledger')")
        Exec("INSERT INTO report (id, name) VALUES (1, 'Sales by Region'), (2, 'Trial Balance')")
        Exec("INSERT INTO report_entity (report_id, report_entity_type_id, entity_id) VALUES (1, 1, 1), (2, 1, 2)")
        Exec("INSERT INTO role (name, access_mode, object_access_mode, admint_access_mode, admint_object_access_mode) VALUES ('Sales Team', 2, 1, 2, 2)")
        Exec("INSERT INTO accesor (name, pswd, type_id, barred) VALUES ('alice', 'a', 1, 0), ('bob', 'b', 1, 0)")
    End Sub
End Class

<CollectionDefinition("Repository")>
Public Class RepositoryCollection
    Implements ICollectionFixture(Of RepositoryFixture)
End Class
