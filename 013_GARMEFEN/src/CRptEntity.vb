Option Strict Off
Option Explicit On

Imports System.Data.Odbc

''' <summary>
''' Browsable list of report_entity rows, optionally limited to one entity group (the parent) and
''' one report, including the entities of that report's union sub-reports. Every member reads the
''' row at miCurrRow in dvData, so Refresh must run first.
''' </summary>
Friend Class CRptEntity
    Inherits IPassesInConnectionString

    Implements IBrowsable

    'local variable(s) to hold property value(s)
    Private daDataAdapter As Odbc.OdbcDataAdapter 'data adapter used to update data source
    Private dsDataSet As DataSet 'dataset used for updates
    Private dvData As DataView 'dataview used for traversal, searching and sorting
    ''' <summary>
    ''' Zero-based index into dvData. Valid rows are 0 to Count-1, and EOF is the position Count.
    ''' </summary>
    Private miCurrRow As Integer 'pointer used to traverse 'linked list'
    'data structure.  The 'living' copy of the entities in
    Private moChildren As IBrowsable 'reference to child object
    Private moParent As IBrowsable 'reference to parent object
    Private mstrFilter As String ' current filter
    Private miReportID As Integer
    Private loadCommand As System.Data.Odbc.OdbcCommand

    Private lookupCommand As OdbcCommand
    Public Enum eAggregators
        eNone = 0
        eMax = 1
        eMin = 2
        eSum = 3
        eAvg = 4
        eCount = 5
    End Enum

    Public Enum eSpecialFiltType
        eNormal = 0
        eColToCol = 1
    End Enum



    '-----------------------------------------------------------------------------\
    'Property to return the IBrowsable children of this IBrowsable object; see
    'general notes for more information on this component's organization
    '-----------------------------------------------------------------------------/
    Private ReadOnly Property iBrowsable_Children() As IBrowsable Implements IBrowsable.Children
        Get
            ' Report entities are leaves of the browse tree, so there is never a child list.
            iBrowsable_Children = Nothing
        End Get
    End Property

    '-----------------------------------------------------------------------------\
    'Property to return the boolean indicating whether the 'pointer' is at the
    'end of the linked list; see classes in the UI component for more
    'information
    '-----------------------------------------------------------------------------/
    Private ReadOnly Property iBrowsable_EOF() As Boolean Implements IBrowsable.EOF
        Get
            ' True only after moving one past the last row. On an empty view it is true straight
            ' after MoveFirst, because 0 = Count.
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
        ' On an empty view this leaves the pointer at -1, which EOF does not report, so check
        ' NoData before reading.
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
            iBrowsable_Name = CStr(dvData.Item(miCurrRow).Item("Name"))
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
        Dim loError As Exception
        Dim lstrFilter As String
        '--------------------------------------------------------------/

        daDataAdapter = New Odbc.OdbcDataAdapter() 'instantiate a new data adapater
        If Not dvData Is Nothing Then 'already have a data view, so just dispose
            dvData.Dispose() 'dispose of a reference to the dataview
            dvData = Nothing 'declare it nothing
        End If
        ' The pointer is reset before the fill so navigation starts on the first row of the new
        ' data.
        miCurrRow = 0 'reset the pointer
        With daDataAdapter
            Try

                ' The command is rebuilt on every refresh so it picks up the current parent group
                ' and report ID.
                .SelectCommand = GetLoadCommand()
                dsDataSet = New DataSet
                ' Fill opens the closed connection and closes it again when it is done.
                .Fill(dsDataSet, "entity") 'fill the dataset
                loData = dsDataSet.Tables.Item("entity") ' define the datatable
                dvData = loData.DefaultView ' define the data view
            Catch loError
                LogEvent("RptEntity_Refresh - " + loError.Message, "Error")
                Throw
            Finally
                ' Each refresh creates its own connection in GetLoadCommand, so it is disposed
                ' here together with the command and the adapter.
                If Not .SelectCommand Is Nothing Then
                    If Not .SelectCommand.Connection Is Nothing Then
                        .SelectCommand.Connection.Dispose()
                    End If
                    .SelectCommand.Dispose()
                End If
                .Dispose()
            End Try
        End With
        If lstrFilter <> "" Then
            dvData.RowFilter = lstrFilter
        End If
    End Sub

    '-----------------------------------------------------------------------------\
    'Method to move the 'pointer' to the object with the passed 'current'
    'identifier; see general notes for more information
    '-----------------------------------------------------------------------------/
    Private Function iBrowsable_SSeek(ByVal ID As Long) As Boolean Implements IBrowsable.SSeek
        'Reset filter
        dvData.RowFilter = ""
        ' Starting at -1 lets the first increment test row 0. The filter is cleared first, so the
        ' whole loaded set is searched and any ByReport filter is lost. When no row matches, the
        ' pointer ends on the last row, not at EOF.
        miCurrRow = -1
        iBrowsable_SSeek = False
        While Not iBrowsable_SSeek And miCurrRow < dvData.Count - 1
            miCurrRow = miCurrRow + 1
            If dvData.Item(miCurrRow).Item("id") = ID Then
                iBrowsable_SSeek = True
            End If
        End While
    End Function


    Public ReadOnly Property Comparator() As String
        Get
            Dim loSysVar As New CSystemVariable

            ' A value containing "@" is resolved through CSystemVariable, and any other value is
            ' returned unchanged. DBNull becomes "".
            If InStr(MapNull(dvData.Item(miCurrRow).Item("Comparator"), ""), "@") Then
                'system system variable
                Comparator = loSysVar.Value(MapNull(dvData.Item(miCurrRow).Item("Comparator"), ""), 1)
            Else
                'Return as is
                Comparator = MapNull(dvData.Item(miCurrRow).Item("Comparator"), "")
            End If
        End Get
    End Property


    Public ReadOnly Property OperatorName() As String
        'WBS:  BR-034
        'UI:  Report Entity Filter form
        Get
            ' A Static local in an instance member lives as long as this instance, so the operator
            ' list is loaded once per CRptEntity. Operators changed after that are not seen until
            ' a new instance is created.
            Static loOpr As IBrowsable

            If loOpr Is Nothing Then
                'Create operator object 
                loOpr = New COperator
                'Refersh data
                loOpr.Refresh()
            End If
            'call seek
            If loOpr.SSeek(MapNull(dvData.Item(miCurrRow).Item("operator_id"), 0)) Then
                'return operator name
                OperatorName = loOpr.Name
            Else
                OperatorName = ""
            End If
        End Get
    End Property
    Public ReadOnly Property OperatorID() As Integer
        Get
            ' A missing operator maps to 0.
            OperatorID = MapNull(dvData.Item(miCurrRow).Item("operator_id"), 0)
        End Get
    End Property

    ''' <summary>
    ''' Takes effect only at the next Refresh, through GetLoadCommand. 0 means no report
    ''' restriction.
    ''' </summary>
    Public WriteOnly Property ReportID() As Integer
        Set(ByVal Value As Integer)
            miReportID = Value
        End Set
    End Property
    Private Function iBrowsable_CastMe() As Object Implements IBrowsable.CastMe
        Dim loCast As New ICast
        With loCast
            iBrowsable_CastMe = .CastXRptEntity(Me)
        End With
        loCast = Nothing
    End Function
    Public ReadOnly Property ParameterType() As String
        Get
            ' Builds and refreshes a new CExpr for this row's entity on every read. Keep the
            ' result in a variable when reading it inside a loop.
            Dim loRE As New CExpr(ConnectionString)
            loRE.ThisID = dvData.Item(miCurrRow).Item("entity_id")
            Dim loCast As New ICast
            With loCast
                .CastXBrowsable(loRE).Refresh()
                ParameterType = loRE.ExprType
            End With
            loCast = Nothing
        End Get
    End Property

    Public ReadOnly Property IsDate() As Boolean
        '   Must check for IsDate, if so, just return
        '   true and not raw data
        Get
            ' Goes through ParameterType, so each call also refreshes a CExpr.
            IsDate = IsIn(TreatAsDates, ParameterType)
        End Get
    End Property

    Public Sub New(ByVal ConnectionString As String)
        MyBase.New(ConnectionString)
        InitObjects()

    End Sub

    Public Sub New()
        MyBase.New()
        InitObjects()

    End Sub

    ''' <summary>
    ''' GConfig is shared and created by the first instance built, using that instance's connection
    ''' string. Later instances reuse it, and GetLoadCommand connects through GConfig rather than
    ''' this instance's ConnectionString.
    ''' </summary>
    Private Sub InitObjects()
        'Checking for existing Config object.
        If IsNothing(GConfig) Then
            GConfig = New CConfiguration(ConnectionString)
        End If
    End Sub
    Public Sub ByReport(ByVal iReportID As Integer)
        miCurrRow = 0
        ' Filters the already loaded rows in memory without querying, and replaces any earlier
        ' RowFilter. It needs a prior Refresh.
        dvData.RowFilter = "report_id = " & iReportID
    End Sub
    Public ReadOnly Property UseLookup() As Boolean
        Get
            Dim loEntity As New CExpr(ConnectionString)
            loEntity.ThisID = dvData.Item(miCurrRow).Item("entity_id")
            Dim loCast As New ICast
            With loCast
                .CastXBrowsable(loEntity).Refresh()
                UseLookup = loEntity.UseLookup
            End With
            loCast = Nothing
        End Get
    End Property
    Private ReadOnly Property iBrowsable_raw_data() As System.Data.DataRowView Implements IBrowsable.raw_data
        Get
            iBrowsable_raw_data = dvData.Item(miCurrRow)
        End Get
    End Property

    Private ReadOnly Property iBrowsable_NoData() As Boolean Implements IBrowsable.NoData
        Get
            ' Determine if any data exists
            iBrowsable_NoData = IIf(dvData.Count = 0, True, False)
        End Get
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

    ''' <summary>
    ''' Example with parent group 3 and report 12: the own entities come from WHERE
    ''' report_entity_type_id = 3 AND report_id=12. UNION ALL then adds the group-3 entities of
    ''' every report listed as a union sub-report of report 12.
    ''' </summary>
    Private Function GetLoadCommand() As OdbcCommand
        ' produce the SQL for the command
        Dim lsSQL As String

        lsSQL = "SELECT re.*, re.sequence_id as entity_order " & vbCrLf
        lsSQL = lsSQL & "FROM report_entity re" & vbCrLf


        If Not iBrowsable_Parent Is Nothing AndAlso TypeOf (iBrowsable_Parent) Is CRptEntityGrp Then
            lsSQL = lsSQL & "WHERE report_entity_type_id = " & iBrowsable_Parent.ID & vbCrLf
        End If

        ' Any nonzero ID counts as True. The report clause continues the WHERE above, or starts
        ' one when the parent is not a CRptEntityGrp.
        If miReportID Then
            ' If this is a report, then we need to add the child report entities
            ' SELECT statement
            lsSQL = lsSQL & IIf(InStr(lsSQL, "WHERE") > 0, "AND", "WHERE") & " report_id=" & miReportID & vbCrLf
            ' there can be union reports, and each report that is a union is pulled in w/ a 
            ' seperate select.  Here are adding that statement
            lsSQL = lsSQL & "UNION ALL" & vbCrLf

            ' Add sql statements to load the child union reports.

            lsSQL = lsSQL & "SELECT re2.*, re.sequence_id as entity_order" & vbCrLf
            ' A union-child row of the outer report holds the sub-report's ID in entity_id, and
            ' re2 are that sub-report's entities. Their entity_order is the union row's
            ' sequence_id, so sub-report entities follow the position of their union entry.
            lsSQL = lsSQL & "FROM report_entity re INNER JOIN report_entity re2 ON re.entity_id = re2.report_id" & vbCrLf
            lsSQL = lsSQL & "WHERE re.report_entity_type_id=" & modMetaDataEnum.enumRptEntityGroups.eUnionChildReport & " and re.report_id = " & miReportID & vbCrLf
            If Not iBrowsable_Parent Is Nothing AndAlso TypeOf (iBrowsable_Parent) Is CRptEntityGrp Then
                lsSQL = lsSQL & " and re2.report_entity_type_id = " & iBrowsable_Parent.ID & vbCrLf
            End If

        End If
        ' In a UNION the ORDER BY applies to the combined result, so sub-report rows sort under
        ' their own report_id.
        lsSQL = lsSQL & "ORDER BY report_id, report_entity_type_id, sequence_id" & vbCrLf
        lsSQL = lsSQL & ";" & vbCrLf
        'create the command object
        loadCommand = New OdbcCommand(lsSQL, New OdbcConnection(GConfig.SVDConnectionString))
        loadCommand.CommandType = CommandType.Text

        GetLoadCommand = loadCommand
    End Function
    ''' <summary>
    ''' Passed straight to DataView.Sort, so it needs a loaded view and column names of the result,
    ''' such as entity_order.
    ''' </summary>
    Public WriteOnly Property Sort() As String
        Set(ByVal Value As String)
            dvData.Sort = Value
        End Set
    End Property

End Class
