Option Strict Off
Option Explicit On

Imports FENVELIN

''' <summary>
''' Browsable list of report source containers (container): a table or view, a graphical join,
''' an ER model, an SQL query or a stored procedure, told apart by is_join. SourceExpr is the
''' source text: the FROM text of a table, join or model, the whole statement of a query or
''' procedure. Refresh must run before any other member, because they all read dvData.
''' </summary>
Friend Class CContainer
    Implements IBrowsable

    ''' <summary>
    ''' The values of is_join. 3 is the graphical join, as the metadata part reads it too.
    ''' </summary>
    Public Enum eContainerTypes
        eTable = 0
        eSQLQuery = 1
        eStoredProc = 2
        eJoin = 3
        eERModel = 4
    End Enum

    Private dvData As DataView
    Private miCurrRow As Integer
    Private moParent As IBrowsable

    Public Sub New(ByVal ConnectionString As String)
        If IsNothing(GConfig) Then GConfig = New CConfiguration(ConnectionString)
    End Sub

    ''' <summary>
    ''' Keeps only the loaded rows whose FieldName is one of Values, and moves to the first.
    ''' </summary>
    Public Sub IsInFilter(ByVal FieldName As String, ByVal Values As Object)
        Dim strValues As String = ""
        For Each vValue As Object In Values
            If strValues <> "" Then strValues = strValues & ", "
            strValues = strValues & CLng(vValue)
        Next
        dvData.RowFilter = FieldName & " IN (" & strValues & ")"
        miCurrRow = 0
    End Sub

    Public ReadOnly Property SourceExpr() As String
        Get
            Return MapNull(dvData.Item(miCurrRow).Item("source"), "")
        End Get
    End Property

    Public ReadOnly Property IsStoredProc() As Boolean
        Get
            Return MapNull(dvData.Item(miCurrRow).Item("is_join"), 0) = eContainerTypes.eStoredProc
        End Get
    End Property

    Public ReadOnly Property IsSQLQuery() As Boolean
        Get
            Return MapNull(dvData.Item(miCurrRow).Item("is_join"), 0) = eContainerTypes.eSQLQuery
        End Get
    End Property

    Private Sub IBrowsable_Refresh() Implements IBrowsable.Refresh
        dvData = New CData(GConfig.SVDConnectionString).GetDataTable("SELECT * FROM container ORDER BY name, id").DefaultView
        miCurrRow = 0
    End Sub

    Private Function IBrowsable_SSeek(ByVal ID As Long) As Boolean Implements IBrowsable.SSeek
        miCurrRow = -1
        While Not IBrowsable_SSeek And miCurrRow < dvData.Count - 1
            miCurrRow = miCurrRow + 1
            If dvData.Item(miCurrRow).Item("id") = ID Then IBrowsable_SSeek = True
        End While
    End Function

    Private ReadOnly Property IBrowsable_Children() As IBrowsable Implements IBrowsable.Children
        Get
            Return Nothing
        End Get
    End Property

    Private ReadOnly Property IBrowsable_EOF() As Boolean Implements IBrowsable.EOF
        Get
            Return miCurrRow = dvData.Count
        End Get
    End Property

    Private Property IBrowsable_Parent() As IBrowsable Implements IBrowsable.Parent
        Get
            Return moParent
        End Get
        Set(ByVal Value As IBrowsable)
            moParent = Value
        End Set
    End Property

    Private ReadOnly Property IBrowsable_Name() As String Implements IBrowsable.Name
        Get
            Return CStr(dvData.Item(miCurrRow).Item("name"))
        End Get
    End Property

    Private ReadOnly Property IBrowsable_ID() As Integer Implements IBrowsable.ID
        Get
            Return CInt(dvData.Item(miCurrRow).Item("id"))
        End Get
    End Property

    Private ReadOnly Property IBrowsable_raw_data() As DataRowView Implements IBrowsable.raw_data
        Get
            Return dvData.Item(miCurrRow)
        End Get
    End Property

    Private ReadOnly Property IBrowsable_NoData() As Boolean Implements IBrowsable.NoData
        Get
            Return dvData.Count = 0
        End Get
    End Property

    Private Sub IBrowsable_MoveFirst() Implements IBrowsable.MoveFirst
        miCurrRow = 0
    End Sub

    Private Sub IBrowsable_MoveLast() Implements IBrowsable.MoveLast
        miCurrRow = dvData.Count - 1
    End Sub

    Private Sub IBrowsable_MoveNext() Implements IBrowsable.MoveNext
        miCurrRow = miCurrRow + 1
    End Sub

    Private Sub IBrowsable_MovePrevious() Implements IBrowsable.MovePrevious
        miCurrRow = miCurrRow - 1
    End Sub

    Private Function IBrowsable_CastMe() As Object Implements IBrowsable.CastMe
        Return New ICast().CastXContainer(Me)
    End Function

End Class
