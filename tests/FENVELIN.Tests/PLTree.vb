''' <summary>
''' A PL Framework class, as ALEntity creates one by its ClassID ("PLTests.Tree", found by ProgId): a
''' cursor over the rows of a fixed tree, whose Children is a cursor over the current row's children.
''' </summary>
<System.Runtime.InteropServices.ProgId("PLTests.Tree")>
Public Class PLTree
    Implements PLLIB.IBrowsable

    ' id, name, parent id
    Private Shared ReadOnly TreeRows As Object(,) = {{1, "Root", 0}, {2, "Child", 1}, {3, "Grandchild", 2}}
    Private ReadOnly mlstRows As New List(Of Integer)
    Private mintPos As Integer

    Public Sub New()
        Me.New(-1)
    End Sub

    Private Sub New(ByVal parentId As Integer)
        For i = 0 To TreeRows.GetUpperBound(0)
            If parentId = -1 OrElse CInt(TreeRows(i, 2)) = parentId Then mlstRows.Add(i)
        Next
    End Sub

    Public Sub Refresh() Implements PLLIB.IBrowsable.Refresh
        mintPos = 0
    End Sub

    Public Sub MoveFirst() Implements PLLIB.IBrowsable.MoveFirst
        mintPos = 0
    End Sub

    Public Sub MoveLast() Implements PLLIB.IBrowsable.MoveLast
        mintPos = mlstRows.Count - 1
    End Sub

    Public Sub MoveNext() Implements PLLIB.IBrowsable.MoveNext
        mintPos += 1
    End Sub

    Public Sub MovePrevious() Implements PLLIB.IBrowsable.MovePrevious
        mintPos -= 1
    End Sub

    Public Function SSeek(ByVal ID As Integer) As Boolean Implements PLLIB.IBrowsable.SSeek
        mintPos = mlstRows.FindIndex(Function(r) CInt(TreeRows(r, 0)) = ID)
        Return mintPos >= 0
    End Function

    Public ReadOnly Property BOF() As Boolean Implements PLLIB.IBrowsable.BOF
        Get
            Return mintPos < 0
        End Get
    End Property

    Public ReadOnly Property EOF() As Boolean Implements PLLIB.IBrowsable.EOF
        Get
            Return mintPos >= mlstRows.Count
        End Get
    End Property

    Public ReadOnly Property NoData() As Boolean Implements PLLIB.IBrowsable.NoData
        Get
            Return mlstRows.Count = 0
        End Get
    End Property

    Public ReadOnly Property ID() As Object Implements PLLIB.IBrowsable.ID
        Get
            Return TreeRows(mlstRows(mintPos), 0)
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements PLLIB.IBrowsable.Name
        Get
            Return CStr(TreeRows(mlstRows(mintPos), 1))
        End Get
    End Property

    Public ReadOnly Property TypeKEY() As String Implements PLLIB.IBrowsable.TypeKEY
        Get
            Return "TREE"
        End Get
    End Property

    Public ReadOnly Property TypeName() As String Implements PLLIB.IBrowsable.TypeName
        Get
            Return "Tree"
        End Get
    End Property

    Public ReadOnly Property Children() As PLLIB.IBrowsable Implements PLLIB.IBrowsable.Children
        Get
            Return New PLTree(CInt(ID))
        End Get
    End Property

    Public ReadOnly Property RawData() As Object Implements PLLIB.IBrowsable.RawData
        Get
            Return Nothing
        End Get
    End Property

    Public Function DerivedField(ByVal Name As String) As Object Implements PLLIB.IBrowsable.DerivedField
        If Name = "CLSID" Then Return "PLTests.Tree" Else Return Nothing
    End Function
End Class
