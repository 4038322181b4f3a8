Option Explicit On

Imports System.Data.Odbc
Imports FenveLinObjects

''' <summary>
''' Holds the report table loaded through ODBC as a browsable cursor, checks report permissions, and
''' builds report SQL from stored expression rows. Construction calls InitObjects, Refresh loads
''' rows into dvData, and most other members read the row at miCurrRow. Call Refresh before any
''' member that reads ID, Name or raw_data.
''' </summary>
Friend Class CReport
    Inherits IPassesInConnectionString
    Implements IBrowsable

#Region "Resources"
    ''' <summary>
    ''' Metadata object kinds. RemoveDeniedReports passes Report (6) when it initialises the
    ''' security object, so that object checks the IDs it receives as report IDs.
    ''' </summary>
    Enum eMetaDataObjectType
        ConnectionType = 1
        Connection = 2
        Container = 3
        Expression = 4
        Folder = 5
        Report = 6
        ReportEntity = 7
        Root = 8
        AdminRoot = 9
        AdminConnection = 10
        AdminContainer = 11
        AdminConnType = 12
    End Enum

    ''' <summary>
    ''' Values of the report published column. The group query in GetLoadCommand keeps only rows
    ''' with published = 0, which matches eNormalPStatus.
    ''' </summary>
    Enum eReportPublishedStatus
        eNormalPStatus = 0
        eHiddenPStatus = -1
    End Enum

    ''' <summary>
    ''' Action codes for permission checks. The hundreds digit groups them by object kind: 101xx for
    ''' reports, 102xx for folders, and so on up to 109xx. RemoveDeniedReports only uses ReportAll
    ''' and ReportUse.
    ''' </summary>
    Enum eSecuredActions
        ReportAll = 10101
        ReportOpen = 10102
        ReportEdit = 10103
        ReportDelete = 10104
        ReportMove = 10105
        ReportCopy = 10106
        ReportUse = 10107
        ReportHistory = 10108
        ReportExport = 10109
        ReportEditTemplate = 10110
        FolderAll = 10201
        FolderOpen = 10202
        FolderAddChildren = 10203
        FolderEdit = 10204
        FolderDelete = 10205
        FolderUse = 10206
        CntUseInReport = 10301
        CntSelectForReport = 10302
        ConnUseInReport = 10401
        RootAll = 10501
        RootOpen = 10502
        RootAddChildren = 10503
        RootToggleOutputMode = 10504
        AdminRootAll = 10601
        AdminRootOpen = 10602
        AdminRootAddChildren = 10603
        AdminRootEdit = 10604
        AdminRootLicenseMngr = 10605
        AdminRootMetaBaseUpd = 10606
        AdminRootCommunity = 10607
        AdminRootConfigRender = 10608
        AdminRootMngLogs = 10609
        AdminConnall = 10701
        AdminConnOpen = 10702
        AdminConnAddChildren = 10703
        AdminConnEdit = 10704
        AdminConnDelete = 10705
        AdminConnMove = 10706
        AdminConnCopy = 10707
        AdminConnUse = 10708
        AdminConnImportReport = 10709
        AdminCntAll = 10801
        AdminCntOpen = 10802
        AdminCntAddChildren = 10803
        AdminCntEdit = 10804
        AdminCntDelete = 10805
        AdminCntMove = 10806
        AdminCntCopy = 10807
        AdminCntUse = 10808
        AdminConnTypeAll = 10901
        AdminConnTypeOpen = 10902
        AdminConnTypeAddChildren = 10903
        AdminConnTypeEdit = 10904
        AdminConnTypeDelete = 10905
        AdminConnTypeCreateMBFile = 10905

    End Enum

#End Region

#Region "Data Declarations"
    ''' <summary>
    ''' Refresh and the My* properties each replace this adapter with a new one, then dispose it in
    ''' their Finally blocks. No call uses it afterwards.
    ''' </summary>
    Dim daDataAdapter As OdbcDataAdapter
    ''' <summary>
    ''' Filled by Refresh with one table named "report". RemoveDeniedReports marks rows of Tables(0)
    ''' as deleted, and the Data property returns the whole set.
    ''' </summary>
    Dim dsDataSet As DataSet
    ''' <summary>
    ''' The default view of the report table. Every cursor member indexes it with miCurrRow, so they
    ''' fail until a Refresh has succeeded.
    ''' </summary>
    Dim dvData As DataView
    ''' <summary>
    ''' Zero-based cursor into dvData. EOF is true only when it equals dvData.Count. SSeek leaves it
    ''' on the match, or on the last row when there is no match.
    ''' </summary>
    Dim miCurrRow As Integer
    ''' <summary>
    ''' Created the first time Children is read and then kept for the life of this instance.
    ''' </summary>
    Dim moChildren As IBrowsable
    Dim moParent As IBrowsable
    ''' <summary>
    ''' Row filter text set through Filter. Refresh applies it only when it is non-empty.
    ''' </summary>
    Dim mstrFilter As String
    Dim mblnOverRideHiddenFlag As Boolean
#End Region

    ''' <summary>
    ''' Each Get*Command builder overwrites its field with a new command. The command always gets a
    ''' new OdbcConnection on GConfig.SVDConnectionString, not on this instance's own
    ''' ConnectionString.
    ''' </summary>
    Private loadCommand As OdbcCommand
    Private connectionCommand As OdbcCommand
    Private connectionTypeCommand As OdbcCommand
    Private containerCommand As OdbcCommand

#Region "Data Functions"

    ''' <summary>
    ''' Creates the entity group once, but sets its Parent back to this report on every read.
    ''' RetrieveLookup and GetSQLNormal reach this report's entities through that link.
    ''' </summary>
    Private ReadOnly Property Children() As IBrowsable Implements IBrowsable.Children
        Get
            If moChildren Is Nothing Then
                moChildren = New CRptEntityGrp
            End If

            moChildren.Parent = Me

            Return moChildren
        End Get
    End Property

    ''' <summary>
    ''' Reloads every report row. It disposes the old view, resets the cursor to 0, fills the
    ''' dataset, then strips denied reports when security applies. Only then does it take the
    ''' default view and apply the stored filter. If Fill throws, dvData stays Nothing, and the
    ''' Finally block still disposes the connection, the command and the adapter.
    ''' </summary>
    Private Sub IBrowsable_Refresh() Implements IBrowsable.Refresh

        Dim dtData As DataTable
        Dim csSec As CSecurity

        daDataAdapter = New OdbcDataAdapter

        With daDataAdapter

            If Not dvData Is Nothing Then
                dvData.Dispose()
                dvData = Nothing
            End If

            miCurrRow = 0

            Try

                .SelectCommand = GetLoadCommand()

                dsDataSet = New DataSet

                ' Fill opens the closed connection itself and closes it again afterwards. That is
                ' why no explicit Open appears here, and why the Finally block can dispose the
                ' connection at once.
                .Fill(dsDataSet, "report")

                dtData = dsDataSet.Tables("report")

                'Get rid of reports that do not satisfy the conditions
                If GConfig.SecureMode Then

                    ' Reports are removed only when three things hold: secure mode is on, the
                    ' security check is on for this connection, and UseSecurity was set to True.
                    ' The login passed is -1 unless LoginID was set after construction.
                    csSec = New CSecurity(Me.ConnectionString)
                    If csSec.CheckSecurityOn AndAlso mblnUseSecurity Then
                        RemoveDeniedReports(mlngLoginID)
                    End If

                End If

                ' Rows are taken from the view only after RemoveDeniedReports has run. The
                ' DefaultView shows current rows only, so reports marked deleted there drop out of
                ' the cursor without needing AcceptChanges.
                dvData = dtData.DefaultView

            Catch theError As System.Exception

                Throw theError

            Finally

                ' The empty Then branches serve only as null guards. The connection is disposed
                ' before the command that holds it.
                If .SelectCommand Is Nothing Then

                Else

                    If .SelectCommand.Connection Is Nothing Then

                    Else
                        .SelectCommand.Connection.Dispose()
                    End If

                    .SelectCommand.Dispose()

                End If

                .Dispose()

            End Try

        End With

        ' For a String, > "" is true for any non-empty value. The filter narrows the rows left
        ' after security removal. SSeek and ByGroup later overwrite RowFilter and drop this
        ' filter.
        If mstrFilter > "" Then
            dvData.RowFilter = mstrFilter
        End If

    End Sub


    'DESCRIPTION:   This Function removes reports that cannot be used because
    '               the user DENY rights on the report or on any of its entities
    Public Sub RemoveDeniedReports(ByVal LogId As Integer)

        Dim oSecurity As OBJECT  'ALWrapper.cSecurity or ALWrapper.cGeneral - depends on license
        Dim oGeneral As OBJECT   'created only if secure mode is turned on
        Dim drThisReport As DATAROW
        Dim i As Integer
        Dim arrReportsActions(1) As eSecuredActions

        Try

            arrReportsActions(0) = eSecuredActions.ReportAll
            arrReportsActions(1) = eSecuredActions.ReportUse

            'determine cSecurity or General, depending on the license
            oGeneral = CreateObject("ALWrapper.cGeneral")
            oSecurity = oGeneral.GetPLSEC

            oSecurity.Initialise(GConfig.SVDConnectionString, LogId, eMetaDataObjectType.Report)

            'go through the list of reports backwards and remove
            'reports that cannot be used by this user
            For i = dsDataSet.Tables(0).Rows.Count - 1 To 0 Step -1

                'For each report make sure at least one of the
                'actions required has been permitted for the user
                drThisReport = dsDataSet.Tables(0).Rows(i)

                Try
                    ' Any exception from the assertion is treated as a denial, whatever its cause.
                    ' Rows from Fill are Unchanged, so Delete only marks them. They stay in
                    ' Tables(0).Rows and in Data, but leave the default view.
                    oSecurity.AssertPermittedOCE(drThisReport("id"), arrReportsActions)
                Catch objDeniedException As System.Exception
                    drThisReport.Delete()
                End Try

            Next i

            'just in case
            drThisReport = Nothing
            oSecurity = Nothing

        Catch objException As System.Exception

            Throw objException

        Finally

            'release the wrapper object references 
            'and reclaim the memory
            modALSupportBase.ReleaseCOMObject(oSecurity)
            ' The Finally block runs on success and on failure. It releases both late-bound COM
            ' references, then forces a full garbage collection so the runtime wrappers are
            ' reclaimed straight away.
            modALSupportBase.ReleaseCOMObject(oGeneral)
            System.GC.Collect()

        End Try

    End Sub

    ''' <summary>
    ''' Clears any RowFilter first, so Filter and ByGroup selections are lost, then scans the rows
    ''' from the top. Example: the IDs are 5, 9 and 12 and the search is for 9. The cursor moves -1,
    ''' 0, 1, matches at 1 and the call returns True. A miss returns False with the cursor on the
    ''' last row, not at EOF, or at -1 when the view is empty.
    ''' </summary>
    Private Function IBrowsable_SSeek(ByVal ID As Long) As Boolean Implements IBrowsable.SSeek

        Dim blnFound As Boolean

        dvData.RowFilter = ""

        miCurrRow = -1
        blnFound = False

        Do While Not blnFound And miCurrRow < dvData.Count - 1

            miCurrRow = miCurrRow + 1

            If dvData.Item(miCurrRow).Item("ID") = ID Then
                blnFound = True
            End If

        Loop

        Return blnFound

    End Function

    ''' <summary>
    ''' EOF is true only when the cursor is exactly one past the last row, which is where MoveNext
    ''' lands after the final row. A cursor of -1, after MovePrevious from row 0 or MoveLast on an
    ''' empty view, does not count as EOF.
    ''' </summary>
    Private ReadOnly Property IBrowsable_EOF() As Boolean Implements IBrowsable.EOF
        Get
            If miCurrRow = dvData.Count Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Private Property Parent() As IBrowsable Implements IBrowsable.Parent
        Get
            Return moParent
        End Get
        Set(ByVal Value As IBrowsable)
            moParent = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads the ID of the cursor row. GetContainerCommand embeds this value, so MyConnection,
    ''' MyContainer, MyConnectionType and the SQL builders all depend on where the cursor currently
    ''' sits.
    ''' </summary>
    Private ReadOnly Property ID() As Integer Implements IBrowsable.ID
        Get
            Return dvData.Item(miCurrRow).Item("ID")
        End Get
    End Property

    ''' <summary>
    ''' None of the Move methods check bounds. Callers pair MoveNext with EOF, and must keep the
    ''' cursor in range before they read ID, Name or raw_data.
    ''' </summary>
    Private Sub IBrowsable_MoveFirst() Implements IBrowsable.MoveFirst
        miCurrRow = 0
    End Sub

    Private Sub IBrowsable_MoveLast() Implements IBrowsable.MoveLast

        ' On an empty view this sets the cursor to -1.
        miCurrRow = dvData.Count - 1

    End Sub

    Private Sub IBrowsable_MoveNext() Implements IBrowsable.MoveNext

        miCurrRow = miCurrRow + 1

    End Sub

    Private Sub IBrowsable_MovePrevious() Implements IBrowsable.MovePrevious

        miCurrRow = miCurrRow - 1

    End Sub

    Private ReadOnly Property IBrowsable_Name() As String Implements IBrowsable.Name
        Get
            Return dvData.Item(miCurrRow).Item("Name")
        End Get
    End Property

    ''' <summary>
    ''' Only stores the text. It takes effect at the next Refresh, and SSeek or ByGroup replace it
    ''' after that.
    ''' </summary>
    WriteOnly Property Filter() As String
        Set(ByVal Value As String)

            mstrFilter = Value

        End Set
    End Property

    ''' <summary>
    ''' Returns what ICast.CastXReport produces for this instance. Callers use the result
    ''' late-bound.
    ''' </summary>
    Private Function IBrowsable_CastMe() As Object Implements IBrowsable.CastMe

        Dim oICast As ICast

        oICast = New ICast

        IBrowsable_CastMe = oICast.CastXReport(Me)

        oICast = Nothing

    End Function


    ''' <summary>
    ''' Runs two scalar queries in order: first the source container entity of the current report,
    ''' then that container's connection_info_id. It then builds a CCon on this instance's
    ''' ConnectionString, points it at the connection ID and refreshes it. Every read repeats both
    ''' queries and builds a new object.
    ''' </summary>
    Public ReadOnly Property MyConnection() As IBrowsable
        Get
            Dim iConnectionID As Integer
            Dim iContainerID As Integer
            Dim oConnection As CCon
            Dim oBrowsable As IBrowsable

            daDataAdapter = New OdbcDataAdapter

            With daDataAdapter

                Try

                    .SelectCommand = GetContainerCommand()
                    .SelectCommand.Connection.Open()
                    ' ExecuteScalar returns the first column of the first row. When there is no
                    ' row it returns Nothing, which becomes 0 when assigned to an Integer.
                    iContainerID = .SelectCommand.ExecuteScalar()
                    .SelectCommand.Connection.Close()

                    ' The container ID has to be known before the connection query can be built.
                    ' Because SelectCommand is replaced here, the Finally block sees only the last
                    ' command.
                    .SelectCommand = GetConnectionCommand(iContainerID)
                    .SelectCommand.Connection.Open()

                    iConnectionID = .SelectCommand.ExecuteScalar()

                    .SelectCommand.Connection.Close()

                Finally

                    If .SelectCommand Is Nothing Then

                    Else

                        If .SelectCommand.Connection Is Nothing Then

                        Else
                            .SelectCommand.Connection.Dispose()
                        End If

                        .SelectCommand.Dispose()

                    End If

                    .Dispose()

                End Try

            End With

            oConnection = New CCon(ConnectionString)
            oBrowsable = oConnection

            oConnection.ThisConnection = iConnectionID
            oBrowsable.Refresh()

            Return oBrowsable

        End Get
    End Property

    ''' <summary>
    ''' Follows the chain from container to connection to connection type in three scalar queries.
    ''' It then refreshes a CConType positioned on that type. SupportsLiterals and SupportsDistinct
    ''' read their flags from the result, so each of those reads costs the three queries again.
    ''' </summary>
    Public ReadOnly Property MyConnectionType() As IBrowsable
        Get
            Dim iConnectionID As Integer
            Dim iConTypeID As Integer
            Dim iContainerID As Integer
            Dim oConType As CConType
            Dim oBrowsable As IBrowsable

            daDataAdapter = New OdbcDataAdapter

            With daDataAdapter

                Try

                    .SelectCommand = GetContainerCommand()
                    .SelectCommand.Connection.Open()
                    iContainerID = .SelectCommand.ExecuteScalar()
                    .SelectCommand.Connection.Close()

                    .SelectCommand = GetConnectionCommand(iContainerID)
                    .SelectCommand.Connection.Open()
                    iConnectionID = .SelectCommand.ExecuteScalar()
                    .SelectCommand.Connection.Close()

                    .SelectCommand = GetConnectionTypeCommand(iConnectionID)
                    .SelectCommand.Connection.Open()
                    iConTypeID = .SelectCommand.ExecuteScalar()
                    .SelectCommand.Connection.Close()

                Finally

                    If .SelectCommand Is Nothing Then

                    Else

                        If .SelectCommand.Connection Is Nothing Then

                        Else
                            .SelectCommand.Connection.Dispose()
                        End If

                        .SelectCommand.Dispose()

                    End If

                    .Dispose()

                End Try

            End With

            oConType = New CConType(ConnectionString)
            oBrowsable = oConType

            oConType.ThisConnectionType = iConTypeID
            oBrowsable.Refresh()

            Return oBrowsable

        End Get
    End Property

    ''' <summary>
    ''' Finds the source container ID with one scalar query. It then refreshes the full container
    ''' list and narrows it with IsInFilter on a one-element ID array. Refresh comes before the
    ''' filter is applied.
    ''' </summary>
    Public ReadOnly Property MyContainer() As IBrowsable
        Get
            Dim iContainerID As Integer
            Dim oContainer As CContainer
            Dim oBrowsable As IBrowsable

            daDataAdapter = New OdbcDataAdapter

            With daDataAdapter

                Try

                    .SelectCommand = GetContainerCommand()
                    .SelectCommand.Connection.Open()
                    iContainerID = .SelectCommand.ExecuteScalar()
                    .SelectCommand.Connection.Close()

                Finally

                    If .SelectCommand Is Nothing Then

                    Else

                        If .SelectCommand.Connection Is Nothing Then

                        Else
                            .SelectCommand.Connection.Dispose()
                        End If

                        .SelectCommand.Dispose()

                    End If

                    .Dispose()

                End Try

            End With

            Dim arrConID(0) As Integer

            arrConID(0) = iContainerID

            oContainer = New CContainer(ConnectionString)
            oBrowsable = oContainer

            oBrowsable.Refresh()
            oContainer.IsInFilter("ID", arrConID)

            Return oBrowsable

        End Get
    End Property

#End Region

#Region "CRR integration"

    ''' <summary>
    ''' Does not execute anything itself. It names the request after the report and the current
    ''' time, logs the request through CRequest and returns the ID that logging produced. An unknown
    ''' report ID still gets logged, under an UNKNOWN_ prefix.
    ''' </summary>
    Public Function RunReport(ByVal iReportID As Integer, ByVal strUserName As String, _
                            ByVal strPassword As String, ByVal iFileFormat As Integer, _
                            ByVal strParams As String, ByVal strExternalDataFile As String) As Integer

        Dim strReportName As String
        Dim iRequestID As Integer
        Dim varTemp(2, 0) As Object
        Dim strParamValues As String
        Dim oReport As CSAASReport

        ' The parameter string is logged exactly as received, with no conversion.
        strParamValues = strParams
        oReport = New CSAASReport(ConnectionString)

        If oReport.GetByID(iReportID) Then
            ' The hh format gives a 12-hour clock, so a morning time and an afternoon time can
            ' give the same name part. Now is read again for each use, so the name and the logged
            ' times can differ by a few milliseconds.
            strReportName = oReport.Name & "_" & Format(Now, "yyyyMMdd_hh_mm_ss_fff")
        Else
            strReportName = "UNKNOWN_" & Format(Now, "yyyyMMdd_hh_mm_ss_fff")
        End If

        '------ save the details of the report in the alw_report_request table
        iRequestID = LogReportRequest(iReportID, strReportName, Now, Now, strUserName, strPassword, iFileFormat, strParamValues, strExternalDataFile)

        Return iRequestID
    End Function

    Private Sub RunReportVIAdotNet()

    End Sub

#End Region

#Region "Construction"

    ''' <summary>
    ''' Both constructors call InitObjects only after the base class has stored the connection
    ''' string, because InitObjects reads ConnectionString.
    ''' </summary>
    Public Sub New(ByVal ConnectionString As String)

        MyBase.New(ConnectionString)

        InitObjects()

    End Sub


    Public Sub New()

        MyBase.New()

        InitObjects()

    End Sub


    ''' <summary>
    ''' GConfig is shared and is created only when it is still Nothing. The first instance's
    ''' connection string therefore decides the configuration that every later instance uses. The
    ''' login is set to -1 so that a security check never runs with an unset value of 0.
    ''' </summary>
    Private Sub InitObjects()

        If IsNothing(GConfig) Then
            GConfig = New CConfiguration(ConnectionString)
        End If

        mlngLoginID = -1

    End Sub

#End Region

#Region "Command Functions"
    ''' <summary>
    ''' Looks up the wrapper string for the data type and puts it around every comma-separated item.
    ''' Example: with a single-quote wrapper, "a,b" becomes 'a','b'. With an empty wrapper the list
    ''' comes back unchanged.
    ''' </summary>
    Private Function WrapParam(ByVal ParamVals As Object, ByVal TType As Long) As Object

        Dim strDatatype As String
        Dim strTmp As String

        strDatatype = GetDataTypeAttribute(TType, "WRAPPER", "")
        strTmp = ParamVals
        strTmp = Replace(strTmp, ",", strDatatype & "," & strDatatype)

        strTmp = strDatatype & strTmp & strDatatype

        Return strTmp

    End Function

    ''' <summary>
    ''' Parses "id:value;id:value" into a 3-row matrix: the placeholder tag, the value and the
    ''' entity name. It then writes that matrix out after " -P" as tag[_]value[_]name, joining the
    ''' items with "~~". Example: "3:x", where entity 3 is named Region, gives "
    ''' -P{PARAM:Region}{/PARAM:Region}[_]x[_]Region".
    ''' </summary>
    Private Function GetParamValues(ByVal strParams As String) As String

        Dim arrTemp() As String
        Dim i As Integer
        Dim arrVals() As String
        Dim val As String
        Dim loParam As New CRptEntity(Me.ConnectionString)
        Dim strReply As String
        Dim iParamID As Integer
        Dim varParamVals(2, 0) As Object

        strReply = ""

        Dim oICast As New ICast

        oICast.CastXBrowsable(loParam).Refresh()

        ' Every item needs an integer before a colon. An empty string, a trailing semicolon or an
        ' item without a colon fails at CInt or at arrVals(1).
        arrTemp = Split(strParams, ";")

        varParamVals = New Object(2, arrTemp.GetUpperBound(0)) {}
        For i = arrTemp.GetLowerBound(0) To arrTemp.GetUpperBound(0)
            arrVals = Split(arrTemp(i), ":")
            iParamID = CInt(arrVals(0))
            val = arrVals(1)

            ' The entity list is refreshed once before the loop, and each item only moves its
            ' cursor. If the seek misses, the row the cursor stops on supplies the name.
            oICast.CastXBrowsable(loParam).SSeek(iParamID)

            varParamVals(0, i) = "{PARAM:" & oICast.CastXBrowsable(loParam).Name & "}{/PARAM:" & oICast.CastXBrowsable(loParam).Name & "}"
            varParamVals(1, i) = val
            varParamVals(2, i) = oICast.CastXBrowsable(loParam).Name

            ' Only for operator IDs 17 and 18, the value has its apostrophes doubled and is then
            ' wrapped item by item, using the entity's parameter type.
            If loParam.OperatorID = 17 Or loParam.OperatorID = 18 Then
                'Replace ' with '' to take care of apostrophe
                varParamVals(1, i) = Replace(varParamVals(1, i), "'", "''")
                varParamVals(1, i) = WrapParam(varParamVals(1, i), loParam.ParameterType)
            End If

        Next i

        If IsArray(varParamVals) Then
            strReply = strReply & " -P"
            For i = LBound(varParamVals, 2) To UBound(varParamVals, 2)

                strReply = strReply & varParamVals(0, i) & "[_]"
                strReply = strReply & varParamVals(1, i) & "[_]"
                strReply = strReply & varParamVals(2, i)

                ' The "~~" separator goes only between items, never after the last one.
                If i <> UBound(varParamVals, 2) Then
                    strReply = strReply & "~~"
                End If
            Next i
        End If

        GetParamValues = strReply

        oICast = Nothing

    End Function

    ''' <summary>
    ''' Selects the report columns. When the parent is a CGroup, it joins group_detail with
    ''' gd_-prefixed aliases and keeps only report members with published = 0; otherwise it selects
    ''' every report. Ordering by name and then id keeps rows with the same name in a fixed order
    ''' for the cursor.
    ''' </summary>
    Private Function GetLoadCommand() As OdbcCommand

        Dim strSQL As String

        strSQL = "SELECT " & vbCrLf & _
            "rp.ID, " & vbCrLf & _
            "rp.name, " & vbCrLf & _
            "rp.Description, " & vbCrLf & _
            "rp.published, " & vbCrLf & _
            "rp.output_template, " & vbCrLf & _
            "rp.distinct_rows, " & vbCrLf & _
            "rp.auto_format_sheet_1, " & vbCrLf & _
            "rp.params_to_sheet_2, " & vbCrLf & _
            "rp.hide_sheet_1, " & vbCrLf & _
            "rp.protect_book, " & vbCrLf & _
            "rp.retain_run_instances, " & vbCrLf & _
            "rp.instance_audit, " & vbCrLf & _
            "rp.locked, " & vbCrLf & _
            "rp.add_dt_stamp, " & vbCrLf & _
            "rp.mod_dt_stamp "

        ' These six extra columns are appended on every call. IsUnionReport later reads
        ' consolidator from them.
        If True Then
            strSQL = strSQL & ", " & vbCrLf & "rp.post_macros "
        End If

        If True Then
            strSQL = strSQL & ", " & vbCrLf & "rp.output_to "
        End If

        If True Then
            strSQL = strSQL & ", " & vbCrLf & "rp.close_on_completion "
        End If

        If True Then
            strSQL = strSQL & ", " & vbCrLf & "rp.consolidator "
        End If

        If True Then
            strSQL = strSQL & ", " & vbCrLf & "rp.run_addins "
        End If

        If True Then
            strSQL = strSQL & ", " & vbCrLf & "rp.BOOK_PSWD "
        End If

        ' Parent must be set before Refresh for the group join to be used. ByGroup filters on
        ' gd_group_id, a column that exists only in the joined form.
        If Not moParent Is Nothing Then
            If TypeOf moParent Is CGroup Then
                strSQL = strSQL & ", " & vbCrLf & "gd.id AS gd_id, " & vbCrLf & "gd.group_id AS gd_group_id, " & vbCrLf & "gd.member_id AS gd_member_id, " & vbCrLf & "gd.member_type AS gd_member_type, " & vbCrLf & "gd.add_dt_stamp AS gd_add_dt_stamp, " & vbCrLf & "gd.mod_dt_stamp AS gd_mod_dt_stamp " & vbCrLf
                strSQL = strSQL & "FROM report rp" & vbCrLf
                strSQL = strSQL & "INNER JOIN group_detail gd " & vbCrLf & "ON rp.id = gd.member_id " & vbCrLf & "WHERE member_type = " & CGroup.enumGroupEntities.eReport & vbCrLf & " and rp.published = 0 "
            Else
                strSQL = strSQL & "FROM report rp" & vbCrLf
            End If
        Else
            strSQL = strSQL & "FROM report rp" & vbCrLf
        End If

        strSQL = strSQL & "ORDER BY rp.name, rp.id" & vbCrLf
        strSQL = strSQL & ";" & vbCrLf

        ' The command owns a new connection. Whoever disposes the command is expected to dispose
        ' that connection too, as Refresh does.
        loadCommand = New OdbcCommand(strSQL, New OdbcConnection(GConfig.SVDConnectionString))

        loadCommand.CommandType = CommandType.Text

        Return loadCommand

    End Function

    Private Function GetConnectionCommand(ByVal lngMyContainer As Long) As OdbcCommand

        Dim strSQL As String

        ' The container ID is written into the SQL text as a number.
        strSQL = "SELECT connection_info_id FROM [container] WHERE id = " & lngMyContainer

        connectionCommand = New OdbcCommand(strSQL, New OdbcConnection(GConfig.SVDConnectionString))
        connectionCommand.CommandType = CommandType.Text

        Return connectionCommand

    End Function

    Private Function GetConnectionTypeCommand(ByVal lngMyConnection As Long) As OdbcCommand

        Dim strSQL As String

        strSQL = "SELECT connection_type_id FROM [connection_info] WHERE id = " & lngMyConnection

        connectionTypeCommand = New OdbcCommand(strSQL, New OdbcConnection(GConfig.SVDConnectionString))
        connectionTypeCommand.CommandType = CommandType.Text

        Return connectionTypeCommand

    End Function

    Private Function GetContainerCommand() As OdbcCommand

        Dim strSQL As String

        ' Uses the current row's ID and the source-container entity type. If a report has several
        ' such entities, ExecuteScalar returns only the first one.
        strSQL = "SELECT entity_id FROM report_entity WHERE report_id = " & ID & " AND report_entity_type_id = " & enumRptEntityGroups.eSourceContainer

        containerCommand = New OdbcCommand(strSQL, New OdbcConnection(GConfig.SVDConnectionString))
        containerCommand.CommandType = CommandType.Text

        Return containerCommand

    End Function

    ''' <summary>
    ''' Hands all the arguments to CRequest.InsertRequest and returns its result as the request ID.
    ''' The Date values from RunReport reach the String parameters through implicit conversion in
    ''' the current culture's format.
    ''' </summary>
    Private Function LogReportRequest(ByVal iReportID As Integer, ByVal strReportName As String, _
                    ByVal strTimeLogged As String, ByVal strStartTime As String, _
                    ByVal strUser As String, ByVal strPassword As String, _
                    ByVal iFileFormat As Integer, ByVal strParamCmd As String, ByVal strExternalDataFile As String) As Integer

        Dim oReportRequest As CRequest
        Dim iReply As Integer
        oReportRequest = New CRequest(Me.ConnectionString)

        iReply = oReportRequest.InsertRequest(iReportID, strReportName, strTimeLogged, strStartTime, strUser, strPassword, iFileFormat, strParamCmd, strExternalDataFile)

        oReportRequest = Nothing

        Return iReply

    End Function

#End Region

#Region " Load Functions"

    ''' <summary>
    ''' Resets the cursor to 0 and replaces any row filter with gd_group_id = Parent.ID. It works
    ''' only after a Refresh run with a CGroup parent. Otherwise the view has no such column and
    ''' setting RowFilter throws.
    ''' </summary>
    Public Sub ByGroup()

        Dim strFilterCriteria As String

        'Move to the first record
        miCurrRow = 0

        strFilterCriteria = "gd_group_id = " & Parent.ID

        dvData.RowFilter = strFilterCriteria

    End Sub
#End Region


    ''' <summary>
    ''' Returns the ICast conversion of this instance, so callers can use the IBrowsable members
    ''' that are implemented privately here.
    ''' </summary>
    Public Function CastBrowsable() As IBrowsable

        Dim oICast As ICast

        oICast = New ICast

        CastBrowsable = oICast.CastXBrowsable(Me)

        oICast = Nothing

    End Function

    ''' <summary>
    ''' Aggregates is the only kind. GetLookupDataObject raises an error for any other value.
    ''' </summary>
    Public Enum eSupportedLookupObjects
        eAggregates = 1
    End Enum

    ''' <summary>
    ''' Builds "SELECT [DISTINCT] field AS LOOKUP_FLD FROM &lt;report FROM&gt; &lt;filters&gt; ORDER
    ''' BY field", using the FROM and FILT clauses that GetSQL returns. Example: field c.Region,
    ''' FROM Customers c and filter c.Active = 1 give SELECT DISTINCT c.Region AS LOOKUP_FLD FROM
    ''' Customers c WHERE c.Active = 1 ORDER BY c.Region.
    ''' </summary>
    Public Function GetLookupSQL(ByVal strFieldSource As String, Optional ByVal UseDistinctClause As Boolean = True, Optional ByVal IgnorePreviousFilters As Boolean = False) As String

        Dim strSQL As String
        Dim strFilters As String
        Dim oMyConnection As IBrowsable

        ' The connection is read once and its date mask and delimiter are reused for both clause
        ' requests. Even so, each GetSQL call repeats the container lookups.
        oMyConnection = MyConnection

        'Extra conditions to be taken care of (e.g. filters, from clause) should be added here
        If Not IgnorePreviousFilters Then
            strFilters = GetSQL(-1, oMyConnection.CastMe.DateFormatMask, oMyConnection.CastMe.DateDelimiter, "FILT")
        End If

        Dim strExtraConditions As String
        strExtraConditions = GetSQL(-1, oMyConnection.CastMe.DateFormatMask, oMyConnection.CastMe.DateDelimiter, "FROM")

        ' When IgnorePreviousFilters is True, strFilters stays Nothing and Len(Trim(Nothing)) is
        ' 0. If the FROM text already contains WHERE, the filters are joined with AND instead.
        If Len(Trim(strFilters)) > 0 Then
            If Not DoesContainWhereClause(strExtraConditions) Then
                strFilters = "WHERE " & strFilters
            Else
                strFilters = "AND " & strFilters
            End If

        End If

        strSQL = "SELECT " & IIf(UseDistinctClause, "DISTINCT ", "") & strFieldSource & " AS LOOKUP_FLD " & vbCrLf & _
                 "FROM " & strExtraConditions & vbCrLf & _
                 strFilters & vbCrLf & _
                 "ORDER BY " & strFieldSource & ""

        Return strSQL

    End Function

    ''' <summary>
    ''' Stored-procedure and SQL-query containers go to GetSQLStoredProc, and every other container
    ''' goes to GetSQLNormal. Or evaluates both sides, so MyContainer runs its query twice.
    ''' GetSQLStoredProc ignores ThisClauseOnly and always returns the full source expression.
    ''' </summary>
    Public Function GetSQL(Optional ByVal LimitRows As Long = -1, Optional ByVal DateFormat As String = "", Optional ByVal DateDelimiter As String = "", Optional ByVal ThisClauseOnly As String = "SQL", Optional ByVal SubstituteParams As Boolean = False, Optional ByVal ParamVals As Object = Nothing, Optional ByVal MatchParamIdentifiers As Boolean = True, Optional ByVal SubSysVars As Boolean = True) As String

        If MyContainer.CastMe.IsStoredProc Or MyContainer.CastMe.IsSQLQuery Then
            Return GetSQLStoredProc(LimitRows, DateFormat, DateDelimiter, ThisClauseOnly, SubstituteParams, ParamVals, MatchParamIdentifiers, SubSysVars)
        Else
            Return GetSQLNormal(LimitRows, DateFormat, DateDelimiter, ThisClauseOnly, SubstituteParams, ParamVals, MatchParamIdentifiers, SubSysVars)
        End If

    End Function

    ''' <summary>
    ''' Builds one CReportParameter for each parameter row of this report. For each row it loads the
    ''' expression to choose the SQL form, collects the operator and lookup data, and takes the
    ''' default value from the matching report entity's Comparator. When there are no rows, or the
    ''' view is Nothing, the function returns Nothing.
    ''' </summary>
    Public Function GetParameters() As CReportParameter()

        Dim dvParams As DataView
        Dim i As Integer
        Dim oRptParam As CReportParameter

        dvParams = GetReportParameters(ID)

        If dvParams Is Nothing Then
            Exit Function
        End If

        For i = 0 To dvParams.Count - 1

            oRptParam = New CReportParameter

            With oRptParam

                .ID = dvParams(i)("id")
                .EntityID = dvParams(i)("entity_id")
                .Name = dvParams(i)("name")

                Dim oExpr As New CExpr(ConnectionString)

                oExpr.ThisID = oRptParam.EntityID

                Dim oExprCast As New ICast
                oExprCast.CastXBrowsable(oExpr).Refresh()
                oExprCast = Nothing

                ' Raw fields and SQL expressions get a <PARAM:id></PARAM:id> placeholder, the same
                ' tag format GetSQLNormal emits. Other expression types use the expression source
                ' directly.
                If oExpr.ExpressionSQLType = CExpr.eExpressionTypes.eRawField Or oExpr.ExpressionSQLType = CExpr.eExpressionTypes.eSQLExpr Then
                    oRptParam.SQLRepresentation = "<PARAM:" & oRptParam.ID & "></PARAM:" & oRptParam.ID & ">"
                Else
                    oRptParam.SQLRepresentation = oExpr.Source
                End If

                ' MapNull turns database nulls into 0, and that includes the operator description.
                oRptParam.SequenceNr = MapNull(dvParams(i)("sequence_id"), 0)
                oRptParam.OperatorID = MapNull(dvParams(i)("operator_id"), 0)
                oRptParam.OperatorDesc = MapNull(dvParams(i)("operator_desc"), 0)
                oRptParam.DataType = oExpr.ExprType
                oRptParam.LookupMethod = oExpr.LookupType
                ' Passing True makes RetrieveLookup return the lookup SQL or file reference rather
                ' than running it.
                oRptParam.LookupMethodInvokeData = RetrieveLookup(oRptParam.ID, False, True)


                Dim oRptEnt As New CRptEntity(ConnectionString)
                Dim oRptEntCast As New ICast

                ' Each parameter refreshes its own CRptEntity list before seeking, so n parameters
                ' cost n full loads.
                oRptEntCast.CastXBrowsable(oRptEnt).Refresh()

                oRptEntCast.CastXBrowsable(oRptEnt).SSeek(oRptParam.ID)

                oRptParam.DefaultValue = oRptEnt.Comparator

                oRptEntCast = Nothing
                oRptEnt = Nothing

            End With

            ' The function name serves as the result array. The first pass creates one slot, and
            ' each later pass grows it by one with ReDim Preserve.
            If GetParameters Is Nothing Then
                ReDim GetParameters(0)
            Else
                ReDim Preserve GetParameters(UBound(GetParameters) + 1)
            End If

            GetParameters.SetValue(oRptParam, UBound(GetParameters))

        Next


    End Function


    ''' <summary>
    ''' Makes one pass over the report's expression rows and collects the text of each clause:
    ''' select list, GROUP BY, filters, HAVING, parameter conditions and ORDER BY. It then balances
    ''' parentheses, trims leading connectors, builds FROM from the source containers and
    ''' substitutes parameters and system variables. It returns either the full statement or the
    ''' single clause that was asked for.
    ''' </summary>
    Public Function GetSQLNormal(Optional ByVal LimitRows As Long = -1, Optional ByVal DateFormat As String = "", _
                           Optional ByVal DateDelimiter As String = "", Optional ByVal ThisClauseOnly As String = "SQL", _
                           Optional ByVal SubstituteParams As Boolean = False, Optional ByVal ParamVals As Object = Nothing, _
                           Optional ByVal MatchParamIdentifiers As Boolean = True, Optional ByVal SubSysVars As Boolean = True) As String

        'DESCRIPTION:   This function constructs and returns the SQL for a report
        'PARAMETERS:    ThisClauseOnly - Even if the report consists of a select,
        '               from, where, etc., you can use this param to only get the
        '               clause that you want eg. Select, From, Where, Order By
        Dim blnSupportsLiterals As Boolean = SupportsLiterals
        ' The report_entity_type_id of each row decides which branch or branches below handle it.
        Dim drData As DataView = GetReportExpressionData(ID, Nothing, True)
        Dim i As Integer

        Dim dblFields As Long
        Dim dblGroupFields As Long

        Dim dblFiltClauses As Long
        Dim dblUCFilters As Long
        Dim dblAggFiltClauses As Long
        Dim dblAggUCFilters As Long
        Dim dblULFilters As Long
        Dim dblCLFilters As Long
        Dim dblParams As Long

        Dim blnFirstFilter As Boolean
        Dim blnFirstAggFilter As Boolean
        Dim blnFirstParam As Boolean
        Dim blnIsColToColFilter As Boolean

        Dim strExpressionSource As String
        Dim strThisExpressionSource As String

        Dim strLogicBreaker As String
        Dim strOperator As String

        Dim strParamVal As String
        Dim WrapperType As String

        Dim bFilterIsBooleanOr As Boolean

        Dim strSQL As String
        Dim strSQLSelect As String
        Dim strSQLFrom As String
        Dim strSQLWhere As String
        Dim strSQLAllFilters As String
        Dim strSQLOrderBy As String
        Dim strSQLFilters As String
        Dim strSQLGroupBy As String
        Dim strSQLAggFilters As String
        Dim strSQLAllAggFilters As String
        Dim strSQLHaving As String

        Dim vSYSVars As Object
        Dim arrParamOps As Object
        Dim astrDispNamesAlreadyUsed As Object

        Dim oLookupData As CLookupData
        Dim AggOp As String
        Dim AggCl As String
        Dim oContainerProxy As IBrowsable
        Dim oContainer As IBrowsable

        ' The operator list is refreshed once. For each filter and parameter, SSeek moves its
        ' cursor to that row's operator, and that current row then supplies the name, tech_op and
        ' needs_comparator.
        Dim oCPCis As New COperator

        oCPCis.CastBrowsable.Refresh()

        ' Without SubSysVars, vSYSVars stays Nothing and is passed as such to every
        ' SubstituteSysVars call.
        If SubSysVars Then
            vSYSVars = GetContainerSysVarList(MyContainer.ID)
        End If

        ' Maps aggregator codes to SQL function names, as built in GetLookupDataObject.
        oLookupData = GetLookupDataObject(eSupportedLookupObjects.eAggregates)

        ' When there are no rows, every clause variable stays Nothing and the SELECT ends up with
        ' no column list.
        If drData.Count > 0 Then

            dblFields = 0
            dblFiltClauses = 0
            dblUCFilters = 0
            dblULFilters = 0
            dblCLFilters = 0

            blnFirstFilter = True
            blnFirstAggFilter = True
            blnFirstParam = True

            dblGroupFields = 0

            For i = 0 To drData.Count - 1

                '*** DOES THE REPORT HAVE AGGREGATIONS ***
                If drData.Item(i).Item("report_entity_type_id") = enumRptEntityGroups.eDisplay Then

                    'Check for aggregation

                    If drData.Item(i).Item("Aggregator") > 0 Then
                        ' dblFields counts only aggregated display columns. Later, together with
                        ' dblGroupFields, it decides whether GROUP BY is kept.
                        If oLookupData.SSeek(drData.Item(i).Item("Aggregator")) Then
                            dblFields = dblFields + 1
                            AggOp = oLookupData.Code & "("
                            AggCl = ")"
                        End If
                    Else
                        AggOp = ""
                        AggCl = ""
                    End If


                    ' With literal support, an eExcelExpr expression is sent as a quoted string
                    ' that starts with =, so that text comes back in the results as it is. Without
                    ' literal support, the column becomes the constant 0.
                    If blnSupportsLiterals Then
                        strThisExpressionSource = IIf(drData.Item(i).Item("is_raw_field") = CExpr.eExpressionTypes.eExcelExpr, "'=", "") & drData.Item(i).Item("expression_source") & IIf(drData.Item(i).Item("is_raw_field") = CExpr.eExpressionTypes.eExcelExpr, "'", "")
                    Else
                        strThisExpressionSource = IIf(drData.Item(i).Item("is_raw_field") = CExpr.eExpressionTypes.eExcelExpr, 0, drData.Item(i).Item("expression_source"))
                    End If

                    strSQLSelect = strSQLSelect & AggOp & strThisExpressionSource & AggCl

                    ' Columns that are not aggregated and not eExcelExpr go into GROUP BY.
                    ' Example: the columns Region and SUM(Sales) give GROUP BY Region.
                    If AggOp = "" And drData.Item(i).Item("is_raw_field") <> CExpr.eExpressionTypes.eExcelExpr Then
                        strSQLGroupBy = strSQLGroupBy & strThisExpressionSource & ", " & vbCrLf
                    End If

                    Dim strDispName As String
                    Dim iRenameCounter As Long
                    Dim strThisAlias As String

                    ' When a display name is already taken, DupFieldName_2, _3 and so on are tried
                    ' until one is free. An alias is added only when a rename happened. Example:
                    ' the second column sourced from Amount gets AS "DupFieldName_2".
                    strDispName = MapNull(drData.Item(i).Item("expression_source"), "")

                    iRenameCounter = 1
                    strThisAlias = strDispName

                    Do While IsIn(astrDispNamesAlreadyUsed, strThisAlias)
                        iRenameCounter = iRenameCounter + 1
                        strThisAlias = "DupFieldName_" & iRenameCounter
                    Loop

                    strDispName = strThisAlias

                    If iRenameCounter > 1 Then
                        strSQLSelect = strSQLSelect & " AS """ & strDispName & """ "
                    End If

                    strSQLSelect = strSQLSelect & ", " & vbCrLf

                    ' The first ReDim makes two slots and the name goes into the upper one. After
                    ' that, each display column adds one slot.
                    If IsArray(astrDispNamesAlreadyUsed) Then
                        ReDim Preserve astrDispNamesAlreadyUsed(UBound(astrDispNamesAlreadyUsed) + 1)
                    Else
                        ReDim astrDispNamesAlreadyUsed(1)
                    End If

                    astrDispNamesAlreadyUsed(UBound(astrDispNamesAlreadyUsed)) = strDispName

                End If


                '*** DOES THE REPORT HAVE ANY FILTERS ***
                If drData.Item(i).Item("report_entity_type_id") = enumRptEntityGroups.eFilter Or drData.Item(i).Item("report_entity_type_id") = enumRptEntityGroups.eAggFilter Then

                    ' This branch handles plain filters and aggregate filters alike. Rows with
                    ' logic-breaker operators are skipped here.
                    Dim myOperator As COperator.eOperators

                    myOperator = drData.Item(i).Item("operator_id")

                    Dim arrLogicBreakers() As Integer = {COperator.eOperators.eStartLogicBreaker, COperator.eOperators.eEndLogicBreaker}

                    'taken care in cRptEntXcond, because they are handled the same irrespective of display type
                    If IsIn(arrLogicBreakers, myOperator) Then

                    Else

                        Dim oCPresRow As IBrowsable

                        ' The wrapper depends on the data type, with DateDelimiter passed in for
                        ' date types. Aggregate filters also count towards dblGroupFields, and
                        ' OverRideWrapperForAggs can change their wrapper based on the aggregator.
                        WrapperType = GetDataTypeAttribute(drData.Item(i).Item("adtype"), "WRAPPER", DateDelimiter)

                        If drData.Item(i).Item("report_entity_type_id") = enumRptEntityGroups.eAggFilter Then

                            dblGroupFields = dblGroupFields + 1
                            WrapperType = OverRideWrapperForAggs(WrapperType, drData.Item(i).Item("Aggregator"))

                        End If

                        oCPresRow = oCPCis.CastBrowsable
                        oCPresRow.SSeek(myOperator)

                        strOperator = oCPresRow.Name
                        ' tech_op holds the SQL text of the operator. When it is empty, the
                        ' operator's display name is used instead.
                        strExpressionSource = oCPresRow.raw_data.Item("tech_op")

                        oCPresRow = Nothing

                        bFilterIsBooleanOr = drData.Item(i).Item("boolean_or_filter")

                        If strExpressionSource = "" Then
                            strExpressionSource = strOperator
                        End If

                        strParamVal = SubstituteSysVars(MapNull(drData.Item(i).Item("Comparator"), ""), False, False, False, vSYSVars, Nothing)
                        'Filters comparing columns to columns, so remove quotes
                        If FeatureSupported(enumFeatures.Use_IsCorrectType) = True Then
                            ' A filter is treated as column-to-column only when the
                            ' Use_IsCorrectType feature is supported and filt_type is eColToCol. A
                            ' numeric comparator is then read as an expression ID and replaced by
                            ' that expression's source, with no wrapper. Example: 42 becomes the
                            ' source of expression 42.
                            If MapNull(drData.Item(i).Item("filt_type"), CRptEntity.eSpecialFiltType.eNormal) = CRptEntity.eSpecialFiltType.eColToCol Then
                                blnIsColToColFilter = True
                            Else
                                blnIsColToColFilter = False
                            End If
                        Else
                            blnIsColToColFilter = False
                        End If

                        If blnIsColToColFilter Then
                            WrapperType = ""
                            If IsNumeric(strParamVal) Then
                                strParamVal = GetExpressionSource(CLng(strParamVal))
                            Else
                                strParamVal = strParamVal
                            End If
                        Else
                            If myOperator = COperator.eOperators.eIn Or myOperator = COperator.eOperators.eNotIn Then
                            Else
                                ' IsCorrectType converts the value using the date format, except
                                ' for IN and NOT IN. Their lists stay as they are so each item can
                                ' be wrapped later.
                                strParamVal = IsCorrectType(strParamVal, drData.Item(i).Item("adtype"), True, DateFormat, DateDelimiter)
                            End If
                        End If

                        If InStr(strParamVal, "'") > 0 Then
                            strParamVal = ReplaceSingleQuotes(strParamVal)
                        End If

                        'Check to see if a param has been passed
                        If LikeOperator(strExpressionSource, "*<<*PARAM*>>*") Then
                            strExpressionSource = Replace(strExpressionSource, "PARAM", strParamVal)
                            'most operators have the wrapper (<<, >>) in their content
                            strExpressionSource = Replace(strExpressionSource, "<<", WrapperType)
                            strExpressionSource = Replace(strExpressionSource, ">>", WrapperType)
                            strParamVal = ""
                        ElseIf myOperator = COperator.eOperators.eIn Or myOperator = COperator.eOperators.eNotIn Then
                            ' IN and NOT IN lists are wrapped per item and then enclosed in
                            ' parentheses. Example: a,b becomes ('a','b').
                            strParamVal = WrapParam(strParamVal, drData.Item(i).Item("adtype"))
                            strParamVal = "(" & strParamVal & ")"
                        ElseIf myOperator = COperator.eOperators.eInSubQuery Or myOperator = COperator.eOperators.eNotInSubQuery Then
                            ' A numeric comparator is read as another report's ID, and that
                            ' report's full SQL is built and inserted in parentheses. Any other
                            ' comparator is taken as SQL text as it stands.
                            If IsNumeric(strParamVal) Then
                                strParamVal = "(" & vbCrLf & GetReportSQL(CLng(strParamVal), -1, DateFormat, DateDelimiter, "SQL", True, ParamVals, False) & ")"
                            Else
                                strParamVal = "(" & vbCrLf & strParamVal & ")"
                            End If
                        ElseIf myOperator = COperator.eOperators.eInParallelQuery Or myOperator = COperator.eOperators.eNotInParallelQuery Then
                            Stop
                        Else
                            strParamVal = WrapperType & strParamVal & WrapperType
                        End If

                        ' This reads the operator row that the SSeek above selected. Operators
                        ' that need no comparator lose their value here.
                        If Not oCPCis.CastBrowsable.raw_data("needs_comparator") Then
                            strParamVal = "" 'Make sure that strParamVal is empty if the operator is a UIA or
                        End If

                        ' Every condition starts with its own AND or OR. Filters get the
                        ' placeholder marker until the first plain filter has been seen, and
                        ' aggregate filters before that point get it too. After the loop the
                        ' marker becomes any opening parentheses still needed.
                        strLogicBreaker = IIf(bFilterIsBooleanOr, "OR ", "AND ") & IIf(blnFirstFilter, "[PRE_PARENTHESIS_HERE]", "")

                        If drData.Item(i).Item("report_entity_type_id") = enumRptEntityGroups.eAggFilter Then
                            blnFirstAggFilter = False
                        Else
                            blnFirstFilter = False
                        End If

                        ' A pre breaker adds ( and a suffix breaker adds ). Both are counted
                        ' separately for plain and aggregate filters, so any imbalance can be
                        ' fixed after the loop.
                        If MapNull(drData.Item(i).Item("pre_logic_breaker"), False) Then
                            strLogicBreaker = strLogicBreaker & " ("
                            If drData.Item(i).Item("report_entity_type_id") = enumRptEntityGroups.eFilter Then
                                dblFiltClauses = dblFiltClauses + 1
                            ElseIf drData.Item(i).Item("report_entity_type_id") = enumRptEntityGroups.eAggFilter Then
                                dblAggFiltClauses = dblAggFiltClauses + 1
                            End If
                        End If

                        strLogicBreaker = strLogicBreaker & GetSQLExpression(drData.Item(i).Row) & " " & strExpressionSource & " " & strParamVal

                        If MapNull(drData.Item(i).Item("suf_logic_breaker"), False) Then
                            strLogicBreaker = strLogicBreaker & " ) "
                            If drData.Item(i).Item("report_entity_type_id") = enumRptEntityGroups.eFilter Then
                                dblUCFilters = dblUCFilters + 1
                            ElseIf drData.Item(i).Item("report_entity_type_id") = enumRptEntityGroups.eAggFilter Then
                                dblAggUCFilters = dblAggUCFilters + 1
                            End If
                        End If

                        ' The destination is chosen by the Aggregator value, not by the entity
                        ' type: aggregated conditions go to HAVING and the rest to the filter
                        ' text.
                        If drData.Item(i).Item("Aggregator") > 0 Then
                            strSQLHaving = strSQLHaving & strLogicBreaker & vbCrLf
                        Else
                            strSQLFilters = strSQLFilters & strLogicBreaker & vbCrLf
                        End If

                    End If

                End If


                '*** DOES THE REPORT HAVE ANY PARAMETERS ***
                If drData.Item(i).Item("report_entity_type_id") = enumRptEntityGroups.eParameter Or drData.Item(i).Item("report_entity_type_id") = enumRptEntityGroups.eAggParameter Then

                    ' Parameters get a <PARAM:id></PARAM:id> placeholder instead of a value.
                    ' SubstituteParameters later swaps in the values.
                    WrapperType = GetDataTypeAttribute(drData.Item(i).Item("adtype"), "WRAPPER", DateDelimiter)

                    Dim myOperator As COperator.eOperators

                    myOperator = drData.Item(i).Item("operator_id")

                    Dim oCPresRow As IBrowsable

                    oCPresRow = oCPCis.CastBrowsable

                    oCPresRow.SSeek(myOperator)

                    strOperator = oCPresRow.Name
                    strExpressionSource = oCPresRow.raw_data.Item("tech_op")

                    oCPresRow = Nothing

                    bFilterIsBooleanOr = MapNull(drData.Item(i).Item("boolean_or_filter"), False)

                    If strExpressionSource = "" Then
                        strExpressionSource = strOperator
                    End If

                    strParamVal = "<PARAM:" & drData.Item(i).Item("ID") & ">" & "</PARAM:" & drData.Item(i).Item("ID") & ">"

                    ' Here the markers are replaced before PARAM. Example: = <<PARAM>> with a
                    ' single-quote wrapper for entity 5 gives = '<PARAM:5></PARAM:5>'.
                    If LikeOperator(strExpressionSource, "*<<*PARAM*>>*") Then
                        strExpressionSource = Replace(strExpressionSource, "<<", WrapperType)
                        strExpressionSource = Replace(strExpressionSource, ">>", WrapperType)
                        strExpressionSource = Replace(strExpressionSource, "PARAM", strParamVal)
                        strParamVal = ""
                    ElseIf myOperator = COperator.eOperators.eIn Or myOperator = COperator.eOperators.eNotIn Then
                        strParamVal = "(" & strParamVal & ")"
                    Else
                        strParamVal = WrapperType & strParamVal & WrapperType
                    End If

                    ' When ParamVals is an array, the operator of each parameter that takes a
                    ' comparator is stored in order, starting at ParamVals' lower bound.
                    ' Parameters beyond ParamVals' upper bound are counted but not stored.
                    ' SubstituteParameters reads these operators to decide about quote doubling.
                    If CType(oCPCis.CastBrowsable.raw_data("needs_comparator"), Boolean) Then

                        If IsArray(ParamVals) Then
                            If Not IsArray(arrParamOps) Then
                                ReDim arrParamOps(UBound(ParamVals, 2))
                                dblParams = LBound(ParamVals, 2)
                            End If

                            If dblParams <= UBound(arrParamOps, 1) Then
                                arrParamOps(dblParams) = myOperator
                            End If

                            dblParams = dblParams + 1

                        End If

                    Else
                        strParamVal = ""
                    End If

                    ' Pass-through parameters never appear in the WHERE text. Every other
                    ' parameter is added with its own open and close counters.
                    If MapNull(drData.Item(i).Item("is_raw_field"), 0) <> CExpr.eExpressionTypes.ePassThroughParam Then
                        strSQLWhere = strSQLWhere & _
                                IIf(bFilterIsBooleanOr, "OR ", "AND ") & IIf(blnFirstParam, "[PRE_PARENTHESIS_HERE]", "")

                        blnFirstParam = False

                        If MapNull(drData.Item(i).Item("pre_logic_breaker"), False) Then
                            strSQLWhere = strSQLWhere & " ("
                            dblULFilters = dblULFilters + 1
                        End If

                        strSQLWhere = strSQLWhere & GetSQLExpression(drData.Item(i).Row) & " " & strExpressionSource & " " & strParamVal

                        If MapNull(drData.Item(i).Item("suf_logic_breaker"), False) Then
                            strSQLWhere = strSQLWhere & " ) "
                            dblCLFilters = dblCLFilters + 1
                        End If

                        strSQLWhere = strSQLWhere & vbCrLf

                    ElseIf IsArray(ParamVals) Then
                        'we are passing params against the load tool and the original operator
                        'for pass-through params is discarded in favour of 'BETWEEN' which is used by all parameters

                        SubstituteSysVars(GetSQLExpression(drData.Item(i).Row), False, False, False, vSYSVars, ParamVals(2, dblParams - 1))

                    End If

                End If

                If drData.Item(i).Item("report_entity_type_id") = enumRptEntityGroups.eSort Then

                    ' Each sort row adds its expression, with DESC when descending is true,
                    ' followed by a comma that is trimmed later.
                    strSQLOrderBy = strSQLOrderBy & GetSQLExpression(drData.Item(i).Row)
                    strSQLOrderBy = strSQLOrderBy & IIf(MapNull(drData.Item(i).Item("descending"), False) = False, " ", " DESC")
                    strSQLOrderBy = strSQLOrderBy & ", "

                End If

            Next i

        End If

        ' If more groups were closed than opened, that many ( replace the marker at the front. If
        ' more were opened than closed, ) are appended. Example: 1 opener and 3 closers put (( at
        ' the marker; 2 openers and 0 closers append )).
        If dblUCFilters - dblFiltClauses > 0 Then
            strSQLFilters = Replace(strSQLFilters, "[PRE_PARENTHESIS_HERE]", New String("("c, CInt(dblUCFilters - dblFiltClauses)))
        Else
            strSQLFilters = Replace(strSQLFilters, "[PRE_PARENTHESIS_HERE]", "")
        End If

        If dblFiltClauses - dblUCFilters > 0 Then
            strSQLFilters = strSQLFilters & New String(")"c, CInt(dblFiltClauses - dblUCFilters))
        End If

        If dblAggUCFilters - dblAggFiltClauses > 0 Then
            strSQLHaving = Replace(strSQLHaving, "[PRE_PARENTHESIS_HERE]", New String("("c, CInt(dblAggUCFilters - dblAggFiltClauses)))
        Else
            strSQLHaving = Replace(strSQLHaving, "[PRE_PARENTHESIS_HERE]", "")
        End If

        If dblAggFiltClauses - dblAggUCFilters > 0 Then
            strSQLHaving = strSQLHaving & New String(")"c, CInt(dblAggFiltClauses - dblAggUCFilters))
        End If


        ' For parameters, dblCLFilters counts closers and dblULFilters counts openers. The
        ' balancing rules are the same as for filters.
        If dblCLFilters - dblULFilters > 0 Then
            strSQLWhere = Replace(strSQLWhere, "[PRE_PARENTHESIS_HERE]", New String("("c, CInt(dblCLFilters - dblULFilters)))
        Else
            strSQLWhere = Replace(strSQLWhere, "[PRE_PARENTHESIS_HERE]", "")
        End If

        If dblULFilters - dblCLFilters > 0 Then
            strSQLWhere = strSQLWhere & New String(")"c, CInt(dblULFilters - dblCLFilters))
        End If

        ' These are combined before strSQLWhere loses its leading connector. That keeps the AND or
        ' OR that joins the parameter conditions to the filter conditions.
        strSQLAllFilters = strSQLFilters & strSQLWhere
        strSQLAllAggFilters = strSQLHaving & strSQLAggFilters

        ' ", " & vbCrLf is four characters long, so four are cut from the end.
        If Right(strSQLSelect, 4) = ", " & vbCrLf Then
            strSQLSelect = Left(strSQLSelect, Len(strSQLSelect) - 4)
        End If

        If Right(strSQLGroupBy, 4) = ", " & vbCrLf Then
            strSQLGroupBy = Left(strSQLGroupBy, Len(strSQLGroupBy) - 4)
        End If

        'If the sum of the two (field display entities and aggregated entities) are zero, there should be no group by element in the sql
        If dblFields + dblGroupFields <= 0 Then
            ' Without aggregated display columns or aggregate filters, plain reports get no GROUP
            ' BY.
            strSQLGroupBy = ""
        End If

        ' Each clause starts with the connector of its first condition. Example: AND a = 1 OR b =
        ' 2 becomes a = 1 OR b = 2.
        If Left(strSQLAllFilters, 4) = "AND " Then
            strSQLAllFilters = Mid(strSQLAllFilters, 5)
        End If

        If Left(strSQLAllFilters, 3) = "OR " Then
            strSQLAllFilters = Mid(strSQLAllFilters, 4)
        End If

        If Right(strSQLOrderBy, 2) = ", " Then
            strSQLOrderBy = Left(strSQLOrderBy, Len(strSQLOrderBy) - 2)
        End If

        If Left(strSQLWhere, 4) = "AND " Then
            strSQLWhere = Mid(strSQLWhere, 5)
        End If

        If Left(strSQLWhere, 3) = "OR " Then
            strSQLWhere = Mid(strSQLWhere, 4)
        End If

        If Left(strSQLFilters, 4) = "AND " Then
            strSQLFilters = Mid(strSQLFilters, 5)
        End If

        If Left(strSQLFilters, 3) = "OR " Then
            strSQLFilters = Mid(strSQLFilters, 4)
        End If

        If Left(strSQLAllAggFilters, 4) = "AND " Then
            strSQLAllAggFilters = Mid(strSQLAllAggFilters, 5)
        End If

        If Left(strSQLAllAggFilters, 3) = "OR " Then
            strSQLAllAggFilters = Mid(strSQLAllAggFilters, 4)
        End If

        If Left(strSQLAggFilters, 4) = "AND " Then
            strSQLAggFilters = Mid(strSQLAggFilters, 5)
        End If

        If Left(strSQLAggFilters, 3) = "OR " Then
            strSQLAggFilters = Mid(strSQLAggFilters, 4)
        End If

        If Left(strSQLHaving, 4) = "AND " Then
            strSQLHaving = Mid(strSQLHaving, 5)
        End If

        If Left(strSQLHaving, 3) = "OR " Then
            strSQLHaving = Mid(strSQLHaving, 4)
        End If

        ' Wrapping the whole condition keeps OR inside its own group when it is joined to a WHERE
        ' already in the FROM text with AND.
        If Trim(strSQLAllFilters) > "" Then
            strSQLAllFilters = "(" & strSQLAllFilters & ")"
        End If

        If Trim(strSQLAllAggFilters) > "" Then
            strSQLAllAggFilters = "(" & strSQLAllAggFilters & ")"
        End If

        ' FROM is built from the source-container entities of this report. Each entity ID is
        ' resolved to a container and its SourceExpr is added, separated by commas. ER-model
        ' containers first get their Parent chain set to the connection and connection type, which
        ' costs those lookups for each such container.
        Children.Refresh()
        Children.SSeek(enumRptEntityGroups.eSourceContainer)

        oContainerProxy = Children.Children
        oContainerProxy.CastMe.ReportID = ID
        oContainerProxy.Refresh()

        If Not oContainerProxy.NoData Then
            With oContainerProxy
                .MoveFirst()
                Do While Not .EOF
                    oContainer = GetContainerByID(CInt(.raw_data("entity_id")))
                    Select Case oContainer.raw_data("is_join")
                        Case CContainer.eContainerTypes.eJoin
                            strSQLFrom = strSQLFrom & oContainer.CastMe.SourceExpr & ", "
                        Case CContainer.eContainerTypes.eERModel
                            oContainer.Parent = MyConnection
                            oContainer.Parent.Parent = MyConnectionType
                            strSQLFrom = strSQLFrom & oContainer.CastMe.SourceExpr & ", "
                        Case Else
                            strSQLFrom = strSQLFrom & oContainer.CastMe.SourceExpr & ", "
                    End Select

                    .MoveNext()
                Loop
            End With
        End If


        If Right(strSQLFrom, 2) = ", " Then
            strSQLFrom = Left(strSQLFrom, Len(strSQLFrom) - 2)
        End If

        ' Only the combined WHERE gets values. The PARAM clause returned on its own keeps its
        ' placeholders.
        If SubstituteParams AndAlso IsArray(ParamVals) Then
            strSQLAllFilters = SubstituteParameters(strSQLAllFilters, ParamVals, MatchParamIdentifiers, arrParamOps)
        End If

        ' distinct_rows is read from the current row. TOP n is added only when LimitRows is not
        ' -1. Example: 100 gives SELECT TOP 100.
        strSQL = "SELECT " & _
                        IIf(raw_data("distinct_rows") = True, " DISTINCT ", "") & _
                        IIf(LimitRows = -1, "", "TOP " & LimitRows) & vbCrLf & _
                        strSQLSelect & vbCrLf & _
                        "FROM " & strSQLFrom & vbCrLf

        If Len(strSQLAllFilters) > 0 Then
            ' A FROM that already contains WHERE, as a join source can, gets the conditions joined
            ' with AND.
            strSQL = strSQL & vbCrLf & IIf(DoesContainWhereClause(strSQLFrom), "AND ", "WHERE ") & strSQLAllFilters & vbCrLf
        End If

        If Len(strSQLGroupBy) > 0 Then
            strSQL = strSQL & "GROUP BY " & vbCrLf & strSQLGroupBy & vbCrLf
        End If

        If Len(strSQLAllAggFilters) > 0 Then
            strSQL = strSQL & "HAVING " & vbCrLf & strSQLAllAggFilters & vbCrLf
        End If

        If Len(strSQLOrderBy) > 0 Then
            strSQL = strSQL & "ORDER BY " & vbCrLf & strSQLOrderBy & vbCrLf
        End If

        oCPCis = Nothing

        ' System variables are substituted in the full SQL and in each clause separately, so any
        ' single-clause return gets them too.
        If SubSysVars Then
            strSQL = SubstituteSysVars(strSQL, False, False, False, vSYSVars, Nothing)
            strSQLSelect = SubstituteSysVars(strSQLSelect, False, False, False, vSYSVars, Nothing)
            strSQLFrom = SubstituteSysVars(strSQLFrom, False, False, False, vSYSVars, Nothing)
            strSQLAllFilters = SubstituteSysVars(strSQLAllFilters, False, False, False, vSYSVars, Nothing)
            strSQLOrderBy = SubstituteSysVars(strSQLOrderBy, False, False, False, vSYSVars, Nothing)
            strSQLGroupBy = SubstituteSysVars(strSQLGroupBy, False, False, False, vSYSVars, Nothing)
            strSQLFilters = SubstituteSysVars(strSQLFilters, False, False, False, vSYSVars, Nothing)
            strSQLWhere = SubstituteSysVars(strSQLWhere, False, False, False, vSYSVars, Nothing)
            strSQLAllAggFilters = SubstituteSysVars(strSQLAllAggFilters, False, False, False, vSYSVars, Nothing)
        End If


        ' FILT returns the filters without the parameter conditions, and PARAM returns the
        ' parameter conditions alone. Any other value falls through and returns Nothing.
        Select Case ThisClauseOnly

            Case "SQL"
                Return strSQL
            Case "SELECT"
                Return strSQLSelect
            Case "FROM"
                Return strSQLFrom
            Case "WHERE"
                Return strSQLAllFilters
            Case "ORDER"
                Return strSQLOrderBy
            Case "GROUP"
                Return strSQLGroupBy
            Case "FILT"
                Return strSQLFilters
            Case "PARAM"
                Return strSQLWhere
            Case "HAVING"
                Return strSQLAllAggFilters

        End Select

    End Function


    ''' <summary>
    ''' Same steps as MyContainer, but for the given container ID: refresh all containers, then
    ''' narrow to that ID with IsInFilter.
    ''' </summary>
    Private Function GetContainerByID(ByVal iContainerID As Integer) As IBrowsable

        Dim arrConID(0) As Integer
        Dim oContainer As CContainer
        Dim oBrowsable As IBrowsable

        arrConID(0) = iContainerID

        oContainer = New CContainer(ConnectionString)
        oBrowsable = oContainer

        oBrowsable.Refresh()
        oContainer.IsInFilter("ID", arrConID)

        Return oBrowsable

    End Function

    ''' <summary>
    ''' Reads a text file whose name embeds the report ID. It converts each byte with Chr, which
    ''' maps bytes through the system ANSI code page.
    ''' </summary>
    Private Function SQLFromFile() As String

        Dim oFS As System.IO.FileStream
        Dim arr() As Byte
        Dim strTemp As String
        Dim i As Integer

        oFS = New System.IO.FileStream("c:\rpt" & ID & "sql.txt", IO.FileMode.Open)
        ReDim arr(oFS.Length - 1)
        oFS.Read(arr, 0, oFS.Length)

        For i = 0 To arr.Length - 1
            strTemp = strTemp & Chr(arr(i))
        Next

        SQLFromFile = strTemp

    End Function
    ''' <summary>
    ''' Returns the container's SourceExpr with system variables substituted. LimitRows, the date
    ''' arguments, ThisClauseOnly, SubstituteParams and MatchParamIdentifiers are accepted so the
    ''' signature matches GetSQLNormal, but the code never reads them.
    ''' </summary>
    Public Function GetSQLStoredProc( _
        Optional ByVal LimitRows As Long = -1, _
        Optional ByVal DateFormat As String = "", Optional ByVal DateDelimiter As String = "", _
        Optional ByVal ThisClauseOnly As String = "SQL", _
        Optional ByVal SubstituteParams As Boolean = False, _
        Optional ByVal ParamVals As Object = Nothing, _
        Optional ByVal MatchParamIdentifiers As Boolean = True, Optional ByVal SubSysVars As Boolean = True _
        ) As String

        'DESCRIPTION:       This function constructs and returns the SQL for a SP
        Dim i As Integer
        Dim dblParamOrderingCtr As Long
        Dim StoredProc As IBrowsable
        Dim DV As DataView
        Dim strSQL As String
        Dim vSYSVars As Object

        StoredProc = MyContainer
        DV = GetReportExpressionData(ID, Nothing, True)

        If SubSysVars Then 'Get a collection of system vars in the database
            vSYSVars = GetContainerSysVarList(MyContainer.ID)
        End If

        If IsArray(ParamVals) Then

            'Form the array of Operator IDs that will be used as argument operators for the SP
            dblParamOrderingCtr = LBound(ParamVals, 2)
            For i = 0 To DV.Count - 1

                If DV.Item(i).Item("report_entity_type_id") = enumRptEntityGroups.eParameter _
                    Or DV.Item(i).Item("report_entity_type_id") = enumRptEntityGroups.eAggParameter _
                    Then

                    dblParamOrderingCtr = dblParamOrderingCtr + 1

                    If MapNull(DV.Item(i).Item("is_raw_field"), 0) = CExpr.eExpressionTypes.ePassThroughParam Then

                        'we are passing params against the load tool and the original operator
                        'for pass-through params is discarded in favour of 'BETWEEN' which is used by all parameters

                        SubstituteSysVars(GetSQLExpression(DV.Item(i).Row), False, False, False, vSYSVars, ParamVals(2, dblParamOrderingCtr - 1))

                    End If

                End If

            Next

        End If

        'Build the rest of the SQL statement
        strSQL = strSQL & StoredProc.CastMe().SourceExpr

        If SubSysVars Then
            strSQL = SubstituteSysVars(strSQL, False, False, False, vSYSVars, Nothing)
        End If

        GetSQLStoredProc = strSQL

    End Function

    ''' <summary>
    ''' The DataRowView at the cursor. IsUnionReport and GetSQLNormal read consolidator and
    ''' distinct_rows from it.
    ''' </summary>
    Private ReadOnly Property raw_data() As System.Data.DataRowView Implements IBrowsable.raw_data
        Get
            Return dvData.Item(miCurrRow)
        End Get
    End Property

    ''' <summary>
    ''' Union reports report no literal support. For other reports the flag comes from the
    ''' connection type, which MyConnectionType fetches with three queries.
    ''' </summary>
    Public ReadOnly Property SupportsLiterals() As Boolean
        Get
            If IsUnionReport() Then
                Return False
            Else
                Return CTYPE(MyConnectionType.raw_data.Item("literals_support"), Boolean)
            End If
        End Get
    End Property

    ''' <summary>
    ''' An Integer stored into a Boolean gives True for any non-zero value.
    ''' </summary>
    Public WriteOnly Property OverRideHiddenReportsFlag() As Integer
        Set(ByVal Value As Integer)
            mblnOverRideHiddenFlag = Value
        End Set
    End Property

    ''' <summary>
    ''' Wraps expression_source in the aggregator function when the lookup finds the aggregator
    ''' code. Example: if Code yields SUM, amount becomes SUM(amount). A new lookup object is built
    ''' on each call.
    ''' </summary>
    Private Function GetSQLExpression(ByRef drFields As DataRow) As Object

        Dim strAggOp As String
        Dim strAggCl As String
        Dim oLookupData As CLookupData

        oLookupData = GetLookupDataObject(eSupportedLookupObjects.eAggregates)

        If drFields("Aggregator") > 0 Then
            If oLookupData.SSeek(drFields("Aggregator")) Then
                strAggOp = oLookupData.Code & "("
                strAggCl = ")"
            End If
        Else
            strAggOp = ""
            strAggCl = ""
        End If

        Return strAggOp & drFields("expression_source") & strAggCl

    End Function

    ''' <summary>
    ''' The three arrays are parallel, by position: code, long name and short name. Construct
    ''' receives all three. Any other lookup kind raises error 1.
    ''' </summary>
    Public Function GetLookupDataObject(ByVal LookupObjectType As eSupportedLookupObjects) As CLookupData

        Dim ipvDisp() As Object = {CRptEntity.eAggregators.eNone, CRptEntity.eAggregators.eAvg, CRptEntity.eAggregators.eCount, CRptEntity.eAggregators.eMax, CRptEntity.eAggregators.eMin, CRptEntity.eAggregators.eSum}
        Dim ipvDispLong() As Object = {"[None]", "Average", "Count", "Maximum", "Minimum", "Sum"}
        Dim ipvDispShort() As Object = {"[None]", "AVG", "COUNT", "MAX", "MIN", "SUM"}
        Dim oLookupData As CLookupData

        oLookupData = New CLookupData

        Select Case LookupObjectType
            Case eSupportedLookupObjects.eAggregates
                oLookupData.Construct(ipvDisp, ipvDispLong, ipvDispShort)
            Case Else
                Err.Raise(1, "CXLentFactory.GetLookupDataObject", "Unsupported lookup object requested.")
        End Select

        Return oLookupData

    End Function

    ''' <summary>
    ''' True when the view has no rows left after its current row filter.
    ''' </summary>
    Private ReadOnly Property IBrowsable_NoData() As Boolean Implements IBrowsable.NoData
        Get
            Return IIf(dvData.Count = 0, True, False)
        End Get
    End Property

    ''' <summary>
    ''' Has two modes. Matching replaces every occurrence of ParamVals(1,i) with ParamVals(2,i).
    ''' Positional replaces the first remaining &lt;PARAM:...&gt;&lt;/PARAM:...&gt; tag with the ith
    ''' value. Example: a = '&lt;PARAM:5&gt;&lt;/PARAM:5&gt;' with value x gives a = 'x'.
    ''' ArrParamOps must be indexable for each column of ParamVals.
    ''' </summary>
    Private Function SubstituteParameters(ByVal WhereClause As String, ByVal ParamVals As Object, ByVal MatchParamIdentifiers As Boolean, ByVal ArrParamOps As Object) As String
        Dim i As Long
        Dim lngPos As Long
        Dim TmpWhereClause As Long
        Dim ParamSearchString As String
        Dim Param As String
        Dim strParamOp As String
        Dim LeftWhereClause As String
        Dim blnListOps As Boolean

        Dim arrListOps() As Integer = {COperator.eOperators.eIn, _
                                           COperator.eOperators.eNotIn}

        If IsArray(ParamVals) Then

            If MatchParamIdentifiers Then

                For i = LBound(ParamVals, 2) To UBound(ParamVals, 2)
                    blnListOps = False

                    ' Values for IN and NOT IN keep their apostrophes as they are. All other
                    ' values get them doubled.
                    If IsIn(arrListOps, ArrParamOps(i)) Then
                        blnListOps = True
                    End If

                    If Not blnListOps Then
                        If InStr(ParamVals(2, i), "'") > 0 Then
                            ' Arrays are reference types, so the doubled quotes are also written
                            ' back into the caller's ParamVals.
                            ParamVals(2, i) = ReplaceSingleQuotes(ParamVals(2, i))
                        End If
                    End If

                    WhereClause = Replace(WhereClause, ParamVals(1, i), ParamVals(2, i))
                Next
            Else
                For i = LBound(ParamVals, 2) To UBound(ParamVals, 2)
                    'The location of the "<PARAM:"
                    TmpWhereClause = InStr(WhereClause, "<PARAM:")

                    If TmpWhereClause > 0 Then
                        'the WhereClause BEFORE the ""<PARAM:""

                        LeftWhereClause = Left(WhereClause, TmpWhereClause - 1)

                        'The location of the "></PARAM:" within the StrResults
                        lngPos = InStr(WhereClause, "></PARAM:")
                        'The remainder of the string after the "></PARAM:"
                        ParamSearchString = Mid(WhereClause, lngPos + 9)
                        'The location of the next ">" within the TmpStr
                        lngPos = InStr(ParamSearchString, ">")
                        'The remainder of the string after the next ">"
                        Param = Mid(ParamSearchString, lngPos + 1)

                        blnListOps = False

                        If IsIn(arrListOps, ArrParamOps(i)) Then
                            blnListOps = True
                        End If

                        If Not blnListOps Then
                            If InStr(ParamVals(2, i), "'") > 0 Then
                                ParamVals(2, i) = Replace(ParamVals(2, i), "'", "''")
                            End If
                        End If

                        strParamOp = ParamVals(2, i)

                        WhereClause = LeftWhereClause & strParamOp & Param

                    End If
                Next
            End If

        End If

        SubstituteParameters = WhereClause

    End Function

    ''' <summary>
    ''' Reads consolidator from the current row, counting null as a normal report. It returns True
    ''' only when the UnionReports feature is supported and the type is eUnionReport or eETLUnion.
    ''' </summary>
    Public Function IsUnionReport() As Boolean

        Dim rptReportType As CGroup.enumReportTypes

        If FeatureSupported(enumFeatures.UnionReports) Then
            rptReportType = CTYPE(MapNull(raw_data("consolidator"), CGroup.enumReportTypes.eNormalReport), CGroup.enumReportTypes)
            IsUnionReport = rptReportType = CGroup.enumReportTypes.eUnionReport Or rptReportType = CGroup.enumReportTypes.eETLUnion
        Else
            IsUnionReport = False
        End If

    End Function

    ''' <summary>
    ''' Finds entity iEntityID under this report's parameter group and sets blnMultiLookup for IN
    ''' and NOT IN. It then loads the entity's expression and, depending on the lookup type, either
    ''' returns the SQL or file reference or runs it. Lookup types not listed return Nothing.
    ''' </summary>
    Public Function RetrieveLookup(ByVal iEntityID As Integer, ByRef blnMultiLookup As Boolean, Optional ByVal returnLookupInvokeDataOnly As Boolean = False) As Object

        Dim oExpr As CExpr
        Dim vLook As Object
        Dim lngLookupType As Object
        Dim strSrc As Object
        Dim blnDistinct As Boolean

        Dim oFilters As CRptEntityGrp
        Dim oFilter As CRptEntity


        oExpr = New CExpr(ConnectionString)


        blnDistinct = SupportsDistinct

        'Using group to filter out/remove the selected entity
        oFilters = Children

        oFilters.CastBrowsable().Refresh()
        oFilters.CastBrowsable().SSeek(enumRptEntityGroups.eParameter)

        oFilter = oFilters.CastBrowsable().Children
        oFilter.ReportID = ID
        oFilter.CastBrowsable().Refresh()
        oFilter.CastBrowsable().SSeek(iEntityID)

        'NOTE: We need to do the op checking here, if we want to use an array of operators in rptEnt we could 
        'probably merge the raw operator id and operator type id fields and just do a SSEEK on the combined field
        If oFilter.CastBrowsable().raw_data("operator_id") = COperator.eOperators.eIn Or oFilter.CastBrowsable().raw_data("operator_id") = COperator.eOperators.eNotIn Then
            blnMultiLookup = True
        Else
            blnMultiLookup = False
        End If

        oExpr.ThisID = oFilter.CastBrowsable().raw_data("entity_id")

        Dim oICast As New ICast

        oICast.CastXBrowsable(oExpr).Refresh()

        lngLookupType = oExpr.LookupType

        vLook = oExpr.Lookup

        strSrc = oICast.CastXBrowsable(oExpr).raw_data("source")

        oICast = Nothing

        Select Case lngLookupType

            Case LookupTypesEnum.eDirectContainer

                ' The lookup is built on the report's own FROM and filters, so the values shown
                ' match what the report's data can return.
                vLook = GetLookupSQL(strSrc, blnDistinct, False)

                If returnLookupInvokeDataOnly Then
                    Return vLook
                Else
                    Return ExecuteLookupSQL(vLook)
                End If

            Case LookupTypesEnum.eSQLLookup, LookupTypesEnum.eSQLLookupPair, LookupTypesEnum.eSQLLookupMultiselect, LookupTypesEnum.eSQLLookupPairMultiselect

                vLook = MapNull(vLook, "")

                If returnLookupInvokeDataOnly Then
                    Return vLook
                Else
                    Return ExecuteLookupSQL(vLook)
                End If

            Case LookupTypesEnum.eDerivedBaseTable

                ' Calls CExpr's default member with the distinct flag.
                vLook = oExpr(blnDistinct)

                If returnLookupInvokeDataOnly Then
                    Return vLook
                Else
                    Return ExecuteLookupSQL(vLook)
                End If

            Case LookupTypesEnum.eTextFile

                If returnLookupInvokeDataOnly Then
                    Return vLook
                Else
                    ' For text-file lookups the stored lookup value is handed to
                    ' GetLookupFromFile.
                    Return GetLookupFromFile(vLook)
                End If

        End Select

    End Function

    ''' <summary>
    ''' Union reports always report distinct support. For other reports the flag comes from the
    ''' connection type row.
    ''' </summary>
    Public ReadOnly Property SupportsDistinct() As Boolean
        Get
            If IsUnionReport() Then
                Return True 'they support distinct
            Else
                Return CTYPE(MyConnectionType.raw_data.Item("distinct_support"), Boolean)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Runs the lookup on the report's data connection from MyConnection, not on the metadata
    ''' connection. It passes a timeout of 10 and a further argument of 500, and converts the
    ''' resulting view to an array. The local dvData hides the class field of the same name.
    ''' </summary>
    Private Function ExecuteLookupSQL(ByVal strLookup As String) As Object

        Dim oExecute As CExec
        Dim dvData As DataView
        Dim iTimeout As Integer

        oExecute = New CExec

        iTimeout = 10

        Dim oCon As CCon

        oCon = MyConnection
        dvData = oExecute.Exec(oCon.ConnectionString, _
                               strLookup, False, iTimeout, 500)

        If Not dvData Is Nothing Then
            Return DataViewToArray(dvData)
        Else
            Return Nothing
        End If

    End Function

#Region "Security Params Set"

    ''' <summary>
    ''' Starts at -1 from InitObjects. Refresh passes it to RemoveDeniedReports.
    ''' </summary>
    Private mlngLoginID As Long
    ''' <summary>
    ''' Starts as False, so Refresh skips the removal of denied reports until UseSecurity is set to
    ''' True.
    ''' </summary>
    Private mblnUseSecurity As Boolean

    WriteOnly Property LoginID() As Long
        Set(ByVal Value As Long)
            mlngLoginID = Value
        End Set
    End Property

    WriteOnly Property UseSecurity() As Boolean
        Set(ByVal Value As Boolean)
            mblnUseSecurity = Value
        End Set
    End Property

#End Region

#Region "Properties to make access available to calling code"
    ''' <summary>
    ''' The set returned still includes the rows RemoveDeniedReports marked as deleted.
    ''' </summary>
    Public ReadOnly Property Data() As DataSet
        Get
            Return dsDataSet
        End Get
    End Property
    ''' <summary>
    ''' Each read creates a new CSAASReport and loads it by the current row's ID.
    ''' </summary>
    Public ReadOnly Property MyCSAASReport() As CSAASReport
        Get
            MyCSAASReport = New CSAASReport(ConnectionString)
            MyCSAASReport.GetByID(ID)
        End Get
    End Property
#End Region
End Class
