''' <summary>
''' Contract for a cursor-style data object: it exposes the current record's ID, Name and
''' DataRowView, moves first, last, next and previous, seeks by ID, and links to a parent and
''' children.
''' </summary>
Public Interface IBrowsable
    Function SSeek(ByVal ID As Long) As Boolean
    Sub Refresh()
    ReadOnly Property [Children]() As IBrowsable
    ReadOnly Property EOF() As Boolean
    Property [Parent]() As IBrowsable
    ReadOnly Property Name() As String
    ReadOnly Property ID() As Integer
    ReadOnly Property raw_data() As DataRowView
    ReadOnly Property NoData() As Boolean
    Sub MoveFirst()
    Sub MoveLast()
    Sub MoveNext()
    Sub MovePrevious()
    Function CastMe() As Object
End Interface
