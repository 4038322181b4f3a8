''' <summary>
''' Contract for an entity in a parent-and-children hierarchy, with identifiers, a name, a type key
''' and name, a connection string and named derived values.
''' </summary>
Public Interface IAEntity
    Property ClsID() As String
    Property UniqueIdentifier() As Object
    Property Name() As String
    Property Parent() As IAEntity
    ReadOnly Property Children() As Collection

    Property TypeKEY() As String
    Property TypeName() As String
    Property ConnectionString() As String
    ReadOnly Property DerivedField(ByVal Name As String) As Object
End Interface
