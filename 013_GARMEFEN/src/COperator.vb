' Offers a fixed catalogue of query comparison operators as a browsable list through IBrowsable.
' Refresh builds a DataTable from four parallel 22-element arrays: operator text, display name,
' enum ID and needs-comparator flag. The same index in each array describes one operator. The
' table is exposed as a DataView, and the cursor miCurrRow walks that view to serve ID, Name,
' raw_data and Needs_Comparator. Refresh must run before any member that reads dvData, because the
' view is Nothing until then. CastBrowsable passes the object to ICast for use as a generic
' browsable.
Option Strict Off
Option Explicit On

Imports GARMEFEN.ICast
Friend Class COperator
	Implements IBrowsable
	
    ''' <summary>
    ''' Numbering starts at 1, so eEqualTo is 1 and eNotInParallelQuery is 22. The last two members,
    ''' 23 and 24, have no entries in the arrays, so Refresh never produces rows for them.
    ''' </summary>
    Public Enum eOperators
        eEqualTo = 1
        eGreaterThan
        eLessThan
        eLessThanOrEqualTo
        eGreaterThanOrEqualTo
        eIsLike
        eNotEqualTo
        eBeginsWith
        eEndsWith
        eContains
        eDoesNotBeginWith
        eDoesNotEndWith
        eDoesNotContain
        eIsNull
        eIsNotNull
        eIsNotLike
        eIn
        eNotIn
        eInSubQuery
        eNotInSubQuery
        eInParallelQuery
        eNotInParallelQuery
        eStartLogicBreaker
        eEndLogicBreaker
    End Enum
	
	''' <summary>
	''' View over the table built by Refresh; it stays Nothing until the first Refresh.
	''' </summary>
	Private dvData As DataView
	''' <summary>
	''' Zero-based index into dvData; rows 0 to Count-1 are readable, and Count means the cursor is
	''' past the end.
	''' </summary>
	Private miCurrRow As Integer
	Private moParent As IBrowsable
	
	
    Public Sub New()
        MyBase.New()
    End Sub
	
	''' <summary>
	''' Always returns Nothing, so operators present no child level.
	''' </summary>
	Private ReadOnly Property IBrowsable_Children() As IBrowsable Implements IBrowsable.Children
		Get
			Dim oChildren As IBrowsable = Nothing
			
			IBrowsable_Children = oChildren
			
		End Get
	End Property
	
	Private ReadOnly Property IBrowsable_EOF() As Boolean Implements IBrowsable.EOF
		Get
			
			' True only when the cursor equals Count exactly; a cursor of -1, reached by
			' MovePrevious from row 0, reports False.
			If miCurrRow = dvData.Count Then
				IBrowsable_EOF = True
			Else
				IBrowsable_EOF = False
			End If
			
		End Get
	End Property
	
	Private ReadOnly Property IBrowsable_ID() As Integer Implements IBrowsable.ID
		Get
			
			' Reads the row at the cursor, so the cursor must be between 0 and Count-1 or the
			' DataView index throws.
			IBrowsable_ID = dvData.Item(miCurrRow).Item("ID")
			
		End Get
	End Property
	
	Private Sub IBrowsable_MoveFirst() Implements IBrowsable.MoveFirst
		
		miCurrRow = 0
		
	End Sub
	
	Private Sub IBrowsable_MoveLast() Implements IBrowsable.MoveLast
		
		' Places the cursor at Count, one past the final row, so EOF becomes True rather than the
		' cursor resting on the last operator.
		miCurrRow = dvData.Count
		
	End Sub
	
	Private Sub IBrowsable_MoveNext() Implements IBrowsable.MoveNext
		
		' Neither MoveNext nor MovePrevious checks bounds; callers test EOF before reading.
		miCurrRow = miCurrRow + 1
		
	End Sub
	
	Private Sub IBrowsable_MovePrevious() Implements IBrowsable.MovePrevious
		
		miCurrRow = miCurrRow - 1
		
	End Sub
	
	Private ReadOnly Property IBrowsable_Name() As String Implements IBrowsable.Name
		Get
			
			IBrowsable_Name = dvData.Item(miCurrRow).Item("Name")
			
		End Get
	End Property
	
	Private Property IBrowsable_Parent() As IBrowsable Implements IBrowsable.Parent
		Get
			
			IBrowsable_Parent = moParent
			
		End Get
		Set(ByVal Value As IBrowsable)
			
			moParent = Value
			
		End Set
	End Property
	
	Private Sub IBrowsable_Refresh() Implements IBrowsable.Refresh
		
        Dim moTable As DataTable
        Dim moColumn As DataColumn

		Dim vaOps As Object
		Dim vaOpsAliases As Object
		Dim vaNeedsComparator As Object
		Dim vaOpsIds As Object
		Dim mlLoop As Long
		
		
		' Disposes any earlier view so that each Refresh rebuilds the table from the arrays.
		If Not dvData Is Nothing Then
			dvData.Dispose()
			dvData = Nothing
		End If
		
		' The four arrays are read once each and indexed together below, so all of them must keep
		' the same length and order.
		vaOps = SupportedOperators
		vaOpsAliases = SupportedOperatorAliases
		vaNeedsComparator = SupportedOperatorRequiresComparator
		vaOpsIds = SupportedOperatorIDs
		
        moTable = New DataTable

        moColumn = New DataColumn
        moColumn.ColumnName = "ID"
        ' Int16 is wide enough for the enum values used, which run from 1 to 22.
        moColumn.DataType = System.Type.GetType("System.Int16")
        moTable.Columns.Add(moColumn)

        moColumn = New DataColumn
        moColumn.ColumnName = "name"
        moColumn.DataType = System.Type.GetType("System.String")
        moTable.Columns.Add(moColumn)

        moColumn = New DataColumn
        moColumn.ColumnName = "tech_op"
        moColumn.DataType = System.Type.GetType("System.String")
        moTable.Columns.Add(moColumn)

        moColumn = New DataColumn
        moColumn.ColumnName = "needs_comparator"
        moColumn.DataType = System.Type.GetType("System.Boolean")
        moTable.Columns.Add(moColumn)

        ' LBound is 0 and UBound is 21, giving 22 rows. For example, index 7 gives ID 8
        ' (eBeginsWith), name "Begins With", tech_op "Like <<PARAM%>>" and needs_comparator True.
        For mlLoop = LBound(vaOps) To UBound(vaOps)

            Dim moRow As DataRow

            moRow = moTable.NewRow()
            moRow("id") = vaOpsIds(mlLoop)
            moRow("name") = vaOpsAliases(mlLoop)
            moRow("tech_op") = vaOps(mlLoop)
            moRow("needs_comparator") = vaNeedsComparator(mlLoop)

            moTable.Rows.Add(moRow)

        Next mlLoop

		' DefaultView starts with no filter or sort, so rows keep array order; the cursor is left
		' where it was and is not reset here.
		dvData = moTable.DefaultView
		
	End Sub
	
	Private Function IBrowsable_SSeek(ByVal ID As Long) As Boolean Implements IBrowsable.SSeek
		
		Dim mbFound As Boolean
		
		' Clears any filter so that the linear scan from row 0 covers every operator. On a match
		' the cursor stays on that row, for example SSeek(19) stops at row 18, the sub-query "In".
		' On a miss the cursor ends at Count-1, or at -1 when the view is empty.
		dvData.RowFilter = ""
		miCurrRow = -1
		mbFound = False
		While Not mbFound And miCurrRow < dvData.Count - 1
			
			miCurrRow = miCurrRow + 1
			If dvData.Item(miCurrRow).Item("ID") = ID Then
				mbFound = True
			End If
			
		End While
		
		IBrowsable_SSeek = mbFound
		
	End Function
	
	Public ReadOnly Property SupportedOperators() As Object
		Get
			
			' Operator text, held in the tech_op column. The <<PARAM>> and <<PQ>> markers are kept
			' as written. Indices 16 and 18 both hold "In" and 17 and 19 both hold "Not In", so
			' only the ID tells the list form from the sub-query form.
			Dim mvaOps(21) As Object
			
			mvaOps(0) = "="
			mvaOps(1) = ">"
			mvaOps(2) = "<"
			mvaOps(3) = "<="
			mvaOps(4) = ">="
			mvaOps(5) = "Like"
			mvaOps(6) = "<>"
			mvaOps(7) = "Like <<PARAM%>>"
			mvaOps(8) = "Like <<%PARAM>>"
			mvaOps(9) = "Like <<%PARAM%>>"
			mvaOps(10) = "Not Like <<PARAM%>>"
			mvaOps(11) = "Not Like <<%PARAM>>"
			mvaOps(12) = "Not Like <<%PARAM%>>"
			mvaOps(13) = "Is Null"
			mvaOps(14) = "Is Not Null"
			mvaOps(15) = "Not Like"
			mvaOps(16) = "In"
			mvaOps(17) = "Not In"
			mvaOps(18) = "In"
			mvaOps(19) = "Not In"
			mvaOps(20) = "In Parallel Query <<PQ>>"
			mvaOps(21) = "Not In Parallel Query <<PQ>>"
			
			SupportedOperators = mvaOps
			
		End Get
	End Property
	
	Public ReadOnly Property SupportedOperatorAliases() As Object
		Get
			
			' Display names shown through Name, matched to the other arrays by index.
			Dim mvaOpAliases(21) As Object
			
			mvaOpAliases(0) = "Equal To"
			mvaOpAliases(1) = "Greater Than"
			mvaOpAliases(2) = "Less Than"
			mvaOpAliases(3) = "Less Than Or Equal To"
			mvaOpAliases(4) = "Greater Than Or Equal To"
			mvaOpAliases(5) = "Is Like"
			mvaOpAliases(6) = "Not Equal To"
			mvaOpAliases(7) = "Begins With"
			mvaOpAliases(8) = "Ends With"
			mvaOpAliases(9) = "Contains"
			mvaOpAliases(10) = "Does Not Begin With"
			mvaOpAliases(11) = "Does Not End With"
			mvaOpAliases(12) = "Does Not Contain"
			mvaOpAliases(13) = "Is Null"
			mvaOpAliases(14) = "Is Not Null"
			mvaOpAliases(15) = "Is Not Like"
            mvaOpAliases(16) = "Is In"
            mvaOpAliases(17) = "Is Not In"
            mvaOpAliases(18) = "Is In Sub-Query"
            mvaOpAliases(19) = "Is Not In Sub-Query"
            mvaOpAliases(20) = "Is In Parallel Query"
            mvaOpAliases(21) = "Is Not In Parallel Query"

			SupportedOperatorAliases = mvaOpAliases
			
		End Get
	End Property
	
	Public ReadOnly Property SupportedOperatorRequiresComparator() As Object
		Get
			
			' Only Is Null and Is Not Null, at indices 13 and 14, are False; every other operator
			' expects a value to compare against.
			Dim mvaNeedsComparator(21) As Object
			
			mvaNeedsComparator(0) = True
			mvaNeedsComparator(1) = True
			mvaNeedsComparator(2) = True
			mvaNeedsComparator(3) = True
			mvaNeedsComparator(4) = True
			mvaNeedsComparator(5) = True
			mvaNeedsComparator(6) = True
			mvaNeedsComparator(7) = True
			mvaNeedsComparator(8) = True
			mvaNeedsComparator(9) = True
			mvaNeedsComparator(10) = True
			mvaNeedsComparator(11) = True
			mvaNeedsComparator(12) = True
			mvaNeedsComparator(13) = False
			mvaNeedsComparator(14) = False
			mvaNeedsComparator(15) = True
			mvaNeedsComparator(16) = True
			mvaNeedsComparator(17) = True
			mvaNeedsComparator(18) = True
			mvaNeedsComparator(19) = True
			mvaNeedsComparator(20) = True
			mvaNeedsComparator(21) = True

			
			SupportedOperatorRequiresComparator = mvaNeedsComparator
			
		End Get
	End Property
	
	Public ReadOnly Property SupportedOperatorIDs() As Object
		Get
			
			' Each ID equals its index plus one, so row i carries enum value i+1.
			Dim mvaOpIDs(21) As Object
			
			mvaOpIDs(0) = eOperators.eEqualTo
			mvaOpIDs(1) = eOperators.eGreaterThan
			mvaOpIDs(2) = eOperators.eLessThan
			mvaOpIDs(3) = eOperators.eLessThanOrEqualTo
			mvaOpIDs(4) = eOperators.eGreaterThanOrEqualTo
			mvaOpIDs(5) = eOperators.eIsLike
			mvaOpIDs(6) = eOperators.eNotEqualTo
			mvaOpIDs(7) = eOperators.eBeginsWith
			mvaOpIDs(8) = eOperators.eEndsWith
			mvaOpIDs(9) = eOperators.eContains
			mvaOpIDs(10) = eOperators.eDoesNotBeginWith
			mvaOpIDs(11) = eOperators.eDoesNotEndWith
			mvaOpIDs(12) = eOperators.eDoesNotContain
			mvaOpIDs(13) = eOperators.eIsNull
			mvaOpIDs(14) = eOperators.eIsNotNull
			mvaOpIDs(15) = eOperators.eIsNotLike
            mvaOpIDs(16) = eOperators.eIn
            mvaOpIDs(17) = eOperators.eNotIn
            mvaOpIDs(18) = eOperators.eInSubQuery
            mvaOpIDs(19) = eOperators.eNotInSubQuery
            mvaOpIDs(20) = eOperators.eInParallelQuery
            mvaOpIDs(21) = eOperators.eNotInParallelQuery

            SupportedOperatorIDs = mvaOpIDs
			
		End Get
	End Property
	
    Public ReadOnly Property Needs_Comparator() As Boolean
        Get

            ' Reads the flag from the current row; the same cursor bounds as ID apply.
            Needs_Comparator = dvData.Item(miCurrRow).Item("needs_comparator")

        End Get
    End Property	
	
	
	Private Function IBrowsable_CastMe() As Object Implements IBrowsable.CastMe
		''******************************************************************************
		'' Description: This function implements cast for the transportation layer
		''
		''******************************************************************************
	End Function
	
	Private ReadOnly Property IBrowsable_raw_data() As DataRowView Implements IBrowsable.raw_data
		Get
			
			' Returns the whole current row, giving callers all four columns, including tech_op,
			' which IBrowsable has no named member for.
			IBrowsable_raw_data = dvData.Item(miCurrRow)
			
		End Get
	End Property
	
	Public Function CastBrowsable() As IBrowsable
		''******************************************************************************
		'' Description: Cast up the array of operators into browsables
		''
		''******************************************************************************
		Dim oCast As New ICast
		' The returned browsable comes from ICast.CastXBrowsable given this instance; the ICast
		' object is released afterwards.
		CastBrowsable = oCast.CastXBrowsable(Me)
		oCast = Nothing
	End Function
	
	
	Public ReadOnly Property NoData() As Boolean Implements IBrowsable.NoData
		''******************************************************************************
		'' Description: If the mask performed on the property bag to limit the constants
		'' removes every rows, this will allow us to determine whether or not the remaining
		'' recordset contains no rows.
		''******************************************************************************
		Get
			' Counts only the rows visible through the view, so any RowFilter on it is taken into
			' account; SSeek resets the filter to empty.
			NoData = IIf(dvData.Count = 0, True, False)
		End Get
	End Property

End Class
