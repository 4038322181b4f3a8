Option Strict Off
Option Explicit On

Imports FENVELIN

''' <summary>
''' Browsable list of report expressions (expression): a column, SQL expression, Excel formula,
''' system variable or pass-through parameter of a container, with its data type and lookup.
''' Refresh must run before any other member, because they all read dvData.
''' </summary>
Friend Class CExpr
    Implements IBrowsable

    ''' <summary>
    ''' The values of is_raw_field. 3 marks a system variable, as GetContainerSysVarList reads it.
    ''' </summary>
    Public Enum eExpressionTypes
        eSQLExpr = 0
        eRawField = 1
        eExcelExpr = 2
        eSysVar = 3
        ePassThroughParam = 4
    End Enum

    Private dvData As DataView
    Private miCurrRow As Integer
    Private moParent As IBrowsable
    Private mlngThisID As Long

    Public Sub New(ByVal ConnectionString As String)
        If IsNothing(GConfig) Then GConfig = New CConfiguration(ConnectionString)
    End Sub

    ''' <summary>
    ''' Limits the next Refresh to this expression; 0 lists them all.
    ''' </summary>
    Public WriteOnly Property ThisID() As Long
        Set(ByVal Value As Long)
            mlngThisID = Value
        End Set
    End Property

    Public ReadOnly Property ExpressionSQLType() As eExpressionTypes
        Get
            Return MapNull(dvData.Item(miCurrRow).Item("is_raw_field"), eExpressionTypes.eSQLExpr)
        End Get
    End Property

    Public ReadOnly Property Source() As String
        Get
            Return MapNull(dvData.Item(miCurrRow).Item("source"), "")
        End Get
    End Property

    ''' <summary>
    ''' The OLE DB type number of the expression (adType).
    ''' </summary>
    Public ReadOnly Property ExprType() As Long
        Get
            Return MapNull(dvData.Item(miCurrRow).Item("adType"), 0)
        End Get
    End Property

    ''' <summary>
    ''' A missing lookup type reads as 1, a lookup on the container, as in GetReportExpressionData.
    ''' </summary>
    Public ReadOnly Property LookupType() As LookupTypesEnum
        Get
            Return MapNull(dvData.Item(miCurrRow).Item("lookup_type"), LookupTypesEnum.eDirectContainer)
        End Get
    End Property

    Public ReadOnly Property Lookup() As Object
        Get
            Return dvData.Item(miCurrRow).Item("lookup")
        End Get
    End Property

    Public ReadOnly Property UseLookup() As Boolean
        Get
            Return MapNull(dvData.Item(miCurrRow).Item("use_dropdown"), 0) <> 0
        End Get
    End Property

    ''' <summary>
    ''' The lookup SQL of a derived base table: the values of this expression in its container.
    ''' </summary>
    Default Public ReadOnly Property DerivedLookupSQL(ByVal UseDistinctClause As Boolean) As String
        Get
            Return "SELECT " & IIf(UseDistinctClause, "DISTINCT ", "") & Source & " AS LOOKUP_FLD " & vbCrLf & _
                   "FROM " & MapNull(dvData.Item(miCurrRow).Item("container_source"), "") & vbCrLf & _
                   "ORDER BY " & Source
        End Get
    End Property

    Private Sub IBrowsable_Refresh() Implements IBrowsable.Refresh
        Dim strSQL As String = "SELECT e.*, c.source AS container_source FROM expression e LEFT JOIN container c ON e.container_id = c.id"
        If mlngThisID <> 0 Then strSQL = strSQL & " WHERE e.id = ?"
        strSQL = strSQL & " ORDER BY e.name, e.id"
        Dim oCmd As New Odbc.OdbcCommand(strSQL, New Odbc.OdbcConnection(GConfig.SVDConnectionString))
        If mlngThisID <> 0 Then oCmd.Parameters.AddWithValue("id", mlngThisID)
        Dim dtData As New DataTable
        Call New Odbc.OdbcDataAdapter(oCmd).Fill(dtData)
        dvData = dtData.DefaultView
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
        Return Me
    End Function

End Class
