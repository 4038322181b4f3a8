Option Strict Off
Option Explicit On
''' <summary>
''' Fixed list of report entity groups built in memory with no database access. Its child is a
''' CRptEntity limited to the current group row.
''' </summary>
Friend Class CRptEntityGrp
    Implements IBrowsable

    'local variable(s) to hold property value(s)
    Private dvData As DataView 'dataview used for traversal, searching and sorting
    Private miCurrRow As Integer 'pointer used to traverse 'linked list'
    'data structure.  The 'living' copy of the entities in
    Private moChildren As IBrowsable 'reference to child object
    Private moParent As IBrowsable 'reference to parent object
    Private mstrFilter As String ' current filter
    'this object is being used
    Private mlngThisRptEntityGrpID As Long
    '-----------------------------------------------------------------------------\
    'Property to return the IBrowsable children of this IBrowsable object; see
    'general notes for more information on this component's organization
    '-----------------------------------------------------------------------------/
    Private ReadOnly Property iBrowsable_Children() As IBrowsable Implements IBrowsable.Children
        Get
            ' One child object is reused for every group. Parent is set again on each read, and
            ' the child's query reads Parent.ID at its own Refresh, so the child must be refreshed
            ' after moving to another group.
            If moChildren Is Nothing Then
                moChildren = New CRptEntity
            End If
            moChildren.Parent = Me
            iBrowsable_Children = moChildren

        End Get
    End Property

    '-----------------------------------------------------------------------------\
    'Property to return the boolean indicating whether the 'pointer' is at the
    'end of the linked list; see classes in the UI component for more
    'information
    '-----------------------------------------------------------------------------/
    Private ReadOnly Property iBrowsable_EOF() As Boolean Implements IBrowsable.EOF
        Get
            ' Same end rule as CRptEntity: true only at position Count.
            If miCurrRow = dvData.Count Then
                iBrowsable_EOF = True
            Else
                iBrowsable_EOF = False
            End If
        End Get
    End Property

    '-----------------------------------------------------------------------------\
    'Property to return the unique ID for the currently 'active' object;  see
    'general notes for more information on this component's organization
    '-----------------------------------------------------------------------------/
    Private ReadOnly Property iBrowsable_ID() As Integer Implements IBrowsable.ID
        Get
            iBrowsable_ID = CInt(dvData.Item(miCurrRow).Item("ID"))
        End Get
    End Property

    '-----------------------------------------------------------------------------\
    'Method to move the 'pointer' to the first (active) object in the linked list;
    'see general notes for more information
    '-----------------------------------------------------------------------------/
    Private Sub iBrowsable_MoveFirst() Implements IBrowsable.MoveFirst
        miCurrRow = 0
    End Sub

    '-----------------------------------------------------------------------------\
    'Method to move the 'pointer' to the end of the linked list; see general notes
    'for more information
    '-----------------------------------------------------------------------------/
    Private Sub iBrowsable_MoveLast() Implements IBrowsable.MoveLast
        ' On an empty view, for example with ThisID set to an ID that is not listed, this leaves
        ' the pointer at -1.
        miCurrRow = dvData.Count - 1
    End Sub

    '-----------------------------------------------------------------------------\
    'Method to move the 'pointer' to the next (active) object in the linked list;
    'see general notes for more information
    '-----------------------------------------------------------------------------/
    Private Sub iBrowsable_MoveNext() Implements IBrowsable.MoveNext
        miCurrRow = miCurrRow + 1
    End Sub

    '-----------------------------------------------------------------------------\
    'Method to move the 'pointer' to the previous (active) object in the linked
    'list; see general notes for more information
    '-----------------------------------------------------------------------------/
    Private Sub iBrowsable_MovePrevious() Implements IBrowsable.MovePrevious
        miCurrRow = miCurrRow - 1
    End Sub
    Private ReadOnly Property iBrowsable_Name() As String Implements IBrowsable.Name
        Get
            'Get Name
            iBrowsable_Name = CStr(dvData(miCurrRow).Item("Name"))
        End Get
    End Property
    '-----------------------------------------------------------------------------\
    'Property to set the object's parent object
    '-----------------------------------------------------------------------------/
    Private Property iBrowsable_Parent() As IBrowsable Implements IBrowsable.Parent
        Set(ByVal Value As IBrowsable)
            moParent = Value
        End Set
        Get
            'return the parent
            iBrowsable_Parent = moParent
        End Get
    End Property

    '-----------------------------------------------------------------------------\
    'Method to (re)populate 'in memory' data storage; see general notes for more
    'information on this component's organization
    '-----------------------------------------------------------------------------/
    Private Sub iBrowsable_Refresh() Implements IBrowsable.Refresh
        'must compile the data view and get data requested
        Dim loData As DataTable
        Dim loColumn As DataColumn
        Dim loRow As DataRow

        '--------------------------------------------------------------/

        If Not dvData Is Nothing Then 'already have a data view, so just dispose
            dvData.Dispose() 'dispose of a reference to the dataview
            dvData = Nothing 'declare it nothing
        End If
        miCurrRow = 0 'reset the pointer

        loData = New DataTable
        'setup the table structure
        loColumn = New DataColumn
        With loColumn
            .ColumnName = "ID"
            ' Holds enumRptEntityGroups values, so every group ID must fit in Int16.
            .DataType = System.Type.GetType("System.Int16")
            loData.Columns.Add(loColumn)
        End With
        loColumn = New DataColumn
        With loColumn
            .ColumnName = "name"
            .DataType = System.Type.GetType("System.String")
            loData.Columns.Add(loColumn)
        End With
        ' No sort is applied, so the order of these rows is the display order.
        loRow = loData.NewRow()
        loRow.Item("ID") = enumRptEntityGroups.eSourceContainer
        loRow.Item("Name") = "Source Container"
        loData.Rows.Add(loRow)

        loRow = loData.NewRow()
        loRow.Item("ID") = enumRptEntityGroups.eDisplay
        loRow.Item("Name") = "Columns"
        loData.Rows.Add(loRow)

        loRow = loData.NewRow()
        loRow.Item("ID") = enumRptEntityGroups.eFilter
        loRow.Item("Name") = "Filters"
        loData.Rows.Add(loRow)

        loRow = loData.NewRow()
        loRow.Item("ID") = enumRptEntityGroups.eParameter
        loRow.Item("Name") = "Parameters"
        loData.Rows.Add(loRow)

        loRow = loData.NewRow()
        loRow.Item("ID") = enumRptEntityGroups.eSort
        loRow.Item("Name") = "Sort Fields"
        loData.Rows.Add(loRow)

        loRow = loData.NewRow()
        loRow.Item("ID") = enumRptEntityGroups.eAggFilter
        loRow.Item("Name") = "Aggregate Filters"
        loData.Rows.Add(loRow)

        loRow = loData.NewRow()
        loRow.Item("ID") = enumRptEntityGroups.eUnionChildReport
        loRow.Item("Name") = "Union Sub Reports"
        loData.Rows.Add(loRow)

        dvData = loData.DefaultView
        ' The field starts at 0, so ThisID must be set to -1 before Refresh to list every group.
        ' Any other value shows only the group with that ID.
        If mlngThisRptEntityGrpID <> -1 Then
            dvData.RowFilter = "ID = " & mlngThisRptEntityGrpID
        End If

    End Sub

    '-----------------------------------------------------------------------------\
    'Method to move the 'pointer' to the object with the passed 'current'
    'identifier; see general notes for more information
    '-----------------------------------------------------------------------------/
    Private Function iBrowsable_SSeek(ByVal ID As Long) As Boolean Implements IBrowsable.SSeek
        'Reset filter
        dvData.RowFilter = ""

        ' The ThisID filter is cleared here, so a seek can land on any group, and a later Refresh
        ' applies the filter again.
        miCurrRow = -1
        iBrowsable_SSeek = False
        While Not iBrowsable_SSeek And miCurrRow < dvData.Count - 1
            miCurrRow = miCurrRow + 1
            If dvData.Item(miCurrRow).Item("ID") = ID Then
                iBrowsable_SSeek = True
            End If
        End While

    End Function
 
    Private Function iBrowsable_CastMe() As Object Implements IBrowsable.CastMe

    End Function


    Public Sub New()
        MyBase.New()
    End Sub


    Private ReadOnly Property iBrowsable_NoData() As Boolean Implements IBrowsable.NoData
        Get
            ' Determine if any data exists
            iBrowsable_NoData = IIf(dvData.Count = 0, True, False)
        End Get
    End Property
    ' Implement the raw data 
    Private ReadOnly Property iBrowsable_raw_data() As System.Data.DataRowView Implements IBrowsable.raw_data
        Get
            iBrowsable_raw_data = dvData.Item(miCurrRow)
        End Get
    End Property
    ''' <summary>
    ''' Takes effect only at the next Refresh. It is stored as Long but exposed as Integer.
    ''' </summary>
    Public Property ThisID() As Integer
        Get
            ThisID = mlngThisRptEntityGrpID
        End Get
        Set(ByVal Value As Integer)
            mlngThisRptEntityGrpID = Value
        End Set
    End Property

    ' Cast me as an instance of the IBrowsable interface; so that all class
    ' properties are not 'advertised' by the class
    Public Function CastBrowsable() As IBrowsable
        Dim loCast As New ICast
        With loCast
            CastBrowsable = .CastXBrowsable(Me)
        End With
        loCast = Nothing
    End Function

End Class
