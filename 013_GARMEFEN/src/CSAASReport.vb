Imports FENVELIN

''' <summary>
''' Data entity for one row of the "report" table keyed by "id". Scalar properties are bound to
''' columns in SetFieldPropertyMappings. The container and the system type are looked up by separate
''' queries on each access, while Group is loaded once and cached.
''' </summary>
Public Class CSAASReport
    Inherits FENVELIN.CDataEntity
    Private mlngID As Long
    Private mstrName As String
    ''' <summary>
    ''' Backs SystemType, which ReportSystemType uses as the system_type key. It is absent from the
    ''' column map and is wired only through the "SystemTypeID" foreign-object exposer.
    ''' </summary>
    Private mlngSystemType As Long
    ''' <summary>
    ''' Overwritten from ReportContainer.ID on every ContainerID read, so it never keeps a value
    ''' apart from the database lookup.
    ''' </summary>
    Private mlngContainerID As Long
    Private mstrTemplate As String
    Private mstrFunctionalGUID As String
    ''' <summary>
    ''' Persisted as a number in the "consolidator" column, so the enum's integer values are what
    ''' the database holds; for example, eConsolidationReport is stored as -1.
    ''' </summary>
    Private meReportType As enumReportTypes
    Private mlngHidden As Long
    ''' <summary>
    ''' A semicolon-separated list that ReportEstimatedSteps splits into one "Macro" step per entry.
    ''' </summary>
    Private mstrPostMacros As String
    ''' <summary>
    ''' A semicolon-separated list that ReportEstimatedSteps splits into one "Add-In" step per
    ''' entry.
    ''' </summary>
    Private mstrRunAddins As String
    ''' <summary>
    ''' ReportEstimatedSteps tests only HasValue, never the number, to choose between its two step
    ''' layouts.
    ''' </summary>
    Private mlngRenderMethod As Nullable(Of Long)
    ''' <summary>
    ''' Filled once per instance, guarded by IsStepsPopulated.
    ''' </summary>
    Private mlstEstimatedReportSteps As List(Of String)

    
    ''' <summary>
    ''' The given string is passed through CSAASDB before it reaches the base, together with table
    ''' "report", key column "id" and key property "ID".
    ''' </summary>
    Public Sub New(Optional ByVal ConnectionString As String = "")
        MyBase.New("report", "id", "ID", New CSAASDB(ConnectionString).ConnectionString, True)
    End Sub
    ''' <summary>
    ''' The values are not contiguous: consolidation is -1 and nothing uses 1. IsViewableReport
    ''' groups them into printable and non-printable types.
    ''' </summary>
    Public Enum enumReportTypes
        eNormalReport = 0
        eConsolidationReport = -1
        eSubQueryReport = 2
        eUnionReport = 3
        eCubeReport = 4
        eCubeDef = 5
        eExcelLinkReport = 6
        eETLDataPump = 7
        eETLScript = 8
        eETLDBCloner = 9
        eETLUnion = 10
    End Enum

    Public Property Name() As String
        Get
            Return mstrName
        End Get
        Set(ByVal Value As String)
            mstrName = Value
        End Set
    End Property
    Public Property Template() As String
        Get
            Return mstrTemplate
        End Get
        Set(ByVal Value As String)
            mstrTemplate = Value
        End Set
    End Property

    Public Property PostMacros() As String
        Get
            Return mstrPostMacros
        End Get
        Set(ByVal Value As String)
            mstrPostMacros = Value
        End Set
    End Property
    Public Property RunAddins() As String
        Get
            Return mstrRunAddins
        End Get
        Set(ByVal Value As String)
            mstrRunAddins = Value
        End Set
    End Property
    Public Property RenderMethod() As Nullable(Of Long)
        Get
            Return mlngRenderMethod
        End Get
        Set(ByVal Value As Nullable(Of Long))
            mlngRenderMethod = Value
        End Set
    End Property

    Public Property FunctionalGUID() As String
        Get
            Return mstrFunctionalGUID
        End Get
        Set(ByVal Value As String)
            mstrFunctionalGUID = Value
        End Set
    End Property

    Public Property SystemType() As Long
        Get
            Return mlngSystemType
        End Get
        Set(ByVal Value As Long)
            mlngSystemType = Value
        End Set
    End Property

    ''' <summary>
    ''' Both the getter and the setter go through ReportContainer, so each access runs a fresh
    ''' lookup query. The setter also calls Save at once, so setting this property writes to the
    ''' database immediately.
    ''' </summary>
    Public Property ContainerID() As Long
        Get
            mlngContainerID = ReportContainer.ID
            Return mlngContainerID
        End Get
        Set(ByVal Value As Long)
            mlngContainerID = Value
            ReportContainer.ID = mlngContainerID
            ReportContainer.Save()
        End Set
    End Property

    Public Property ReportType() As enumReportTypes
        Get
            Return meReportType
        End Get
        Set(ByVal Value As enumReportTypes)
            meReportType = Value
        End Set
    End Property

    Public Property Hidden() As Long
        Get
            Return mlngHidden
        End Get
        Set(ByVal Value As Long)
            mlngHidden = Value
        End Set
    End Property


    ''' <summary>
    ''' Runs GetContainerIDSQL as a scalar query to get the linked entity_id, then loads that
    ''' container into a new object. Each access builds a new instance, so edits to a returned
    ''' container are not seen by the next call.
    ''' </summary>
    Public ReadOnly Property ReportContainer() As CSAASContainer
        Get
            Dim lngcontainerID As Long
            Dim oContainer As New CSAASContainer(ConnectionString)
            Dim oData As New FENVELIN.CData(ConnectionString)
            lngcontainerID = oData.ExecuteScalar(GetContainerIDSQL())
            oContainer.GetByID(lngcontainerID)

            Return oContainer
        End Get
    End Property
    Private mGroup As CSAASGroup
    ''' <summary>
    ''' The first access queries group_detail for this report's ID with member_type 1 and loads the
    ''' group from the first row. Later accesses return the cached mGroup without querying again.
    ''' </summary>
    Public ReadOnly Property Group() As CSAASGroup
        Get
            If mGroup Is Nothing Then
                Dim ds As DataTable

                Dim cData As New FENVELIN.CData(New CSAASDB(ConnectionString).ConnectionString)
                Dim strSQLScript As String = "select group_id from group_detail where member_id = " & ID & " and member_type = " & 1L
                ds = cData.GetDataTable(strSQLScript)
                mGroup = New CSAASGroup(New CSAASDB(ConnectionString).ConnectionString)
                mGroup.GetByID(ds.Rows(0)("group_id"))
            End If
            Return mGroup
        End Get
    End Property
    ''' <summary>
    ''' Works in two steps. First it collects report_ids from report_entity rows of type 1 whose
    ''' container's connection_info has the given systemtype_id. Then it loads the full entities
    ''' through an "is in" filter on ID. It returns Nothing when the first query finds no rows.
    ''' </summary>
    Public Function GetListOfForSystemType(ByVal SystemTypeID As Long) As ArrayList
        Dim lstReports As ArrayList
        Dim lstResReports As ArrayList
        Dim strSQLScript As String

        Dim dset As DataTable
        Dim oData As New FENVELIN.CData(ConnectionString)
        strSQLScript = " SELECT report_entity.report_id " & _
                       " FROM report_entity INNER JOIN container ON report_entity.entity_id = container.id " & _
                       "      INNER JOIN connection_info ON container.connection_info_id = connection_info.id" & _
                       " WHERE report_entity_type_id = " & 1 & _
                       " AND  systemtype_id = " & SystemTypeID
        dset = oData.GetDataTable(strSQLScript)

        If dset.Rows.Count > 0 Then
            lstReports = New ArrayList
            Dim oRow As DataRow
            For Each oRow In dset.Rows
                lstReports.Add(oRow("report_id"))
            Next

            ' GetListOf resolves the ID list into report objects, so only reports that still exist
            ' in the "report" table come back.
            Dim oFilter As CDataEntityFilter = Me.GetNewFilter
            oFilter.AddExpression(Nothing, New CDataEntityProperty("ID"), New CDEExprOperator(CDEExprOperator.Types.isin), lstReports)
            lstResReports = Me.GetListOf(oFilter)

        End If
        If lstResReports Is Nothing Then
            Return Nothing
        Else
            Return lstResReports
        End If


    End Function
    ''' <summary>
    ''' Entity type 1 is the report-to-container link. GetListOfForSystemType filters on the same
    ''' constant in its join.
    ''' </summary>
    Private Function GetContainerIDSQL() As String
        Dim strSQLScript As String
        strSQLScript = "SELECT entity_id FROM report_entity" & _
                       " WHERE report_id = " & ID & _
                       " AND report_entity_type_id = " & 1
        Return strSQLScript
    End Function

    ' Return the system type for this report
    Public ReadOnly Property ReportSystemType() As CSAASSystemType
        Get
            ' Loads a new CSAASSystemType by the SystemType key on every access.
            Dim oSysType As CSAASSystemType
            oSysType = New CSAASSystemType(ConnectionString)
            oSysType.GetByID(SystemType)
            Return oSysType
        End Get
    End Property

    ''' <summary>
    ''' No-op, because this entity has no child objects.
    ''' </summary>
    Public Overrides Sub AddChild(ByVal obj As Object)

    End Sub

    ''' <summary>
    ''' Returns a blank report bound to this instance's connection string.
    ''' </summary>
    Public Overrides Function GetNewInstance() As Object
        Return New CSAASReport(ConnectionString)
    End Function

    Protected Overrides Sub SetChildObjectExposers()
        'Do nothing
    End Sub

    ''' <summary>
    ''' Built on the first call only; later calls return the same entries even if RunAddins,
    ''' PostMacros or RenderMethod change. Example with RenderMethod unset, a union of 2 children,
    ''' RunAddins "A;B" and PostMacros "M": summary, parameter, refresh/render twice, Add-In A,
    ''' Add-In B, Macro M, closed, which is 10 steps.
    ''' </summary>
    Public ReadOnly Property ReportEstimatedSteps() As String()
        Get
            If Not IsStepsPopulated Then
                Dim numLoops As Int16
                Dim oReportMgr As New CReportManager
                numLoops = 1
                ' Adds one refresh/render pair per child of a union report. A union with zero
                ' children gives a loop of 1 To 0 and adds no pairs.
                If oReportMgr.IsUnionReport(Me.ID) Then
                    numLoops = oReportMgr.GetUnionReportChildrenIDs(Me.ID).Length
                End If

                IsStepsPopulated = True
                mlstEstimatedReportSteps = New List(Of String)

                Dim itr As Int16
                Dim objRunAddIns As String()
                Dim strAddIn As String
                Dim objPostMacros As String()
                Dim strMacro As String
                Dim SubLoops As Int16

                ' With no render method, add-ins and macros are listed. With any render method
                ' they are ignored and "Data Ranges Named" is added instead. For a non-union
                ' report this yields 6 steps.
                If Not RenderMethod.HasValue Then
                    mlstEstimatedReportSteps.Add("Workbook Summary Information Written")
                    mlstEstimatedReportSteps.Add("Parameter Sheet Written")
                    For itr = 1 To numLoops
                        mlstEstimatedReportSteps.Add("Formulae Refreshed")
                        mlstEstimatedReportSteps.Add("Data Rendered")
                    Next

                    If Not RunAddins Is Nothing AndAlso Trim(RunAddins) <> "" Then
                        ' Split keeps empty pieces, so "A;;B" or a trailing ";" produces a step
                        ' named "Add-In: [] Completed".
                        objRunAddIns = Split(RunAddins, ";")


                        If objRunAddIns.Length > 0 Then

                            For Each strAddIn In objRunAddIns
                                mlstEstimatedReportSteps.Add("Add-In: [" & strAddIn & "] Completed")
                            Next
                        End If
                    End If

                    If Not PostMacros Is Nothing AndAlso Trim(PostMacros) <> "" Then
                        ' Like the add-ins above, empty pieces from the split become "Macro: []
                        ' Completed" steps.
                        objPostMacros = Split(PostMacros, ";")


                        If objPostMacros.Length > 0 Then

                            For Each strMacro In objPostMacros
                                mlstEstimatedReportSteps.Add("Macro: [" & strMacro & "] Completed")
                            Next
                        End If
                    End If
                    mlstEstimatedReportSteps.Add("WorkBook Closed")

                Else
                    mlstEstimatedReportSteps.Add("Workbook Summary Information Written")
                    mlstEstimatedReportSteps.Add("Parameter Sheet Written")
                    For itr = 1 To numLoops
                        mlstEstimatedReportSteps.Add("Formulae Refreshed")
                        mlstEstimatedReportSteps.Add("Data Rendered")
                    Next
                    mlstEstimatedReportSteps.Add("Data Ranges Named")
                    mlstEstimatedReportSteps.Add("WorkBook Closed")
                End If
            End If
            Return mlstEstimatedReportSteps.ToArray
        End Get


    End Property
    ''' <summary>
    ''' Maps each column to its property and sets its SQL formatting. Note that "published" feeds
    ''' Hidden and "consolidator" feeds ReportType; the container and the system type are not mapped
    ''' here.
    ''' </summary>
    Protected Overrides Sub SetFieldPropertyMappings()
        AddFieldPropertyMap("name", "Name", CData.SQLFormatEnum.eText)
        AddFieldPropertyMap("output_template", "Template", CData.SQLFormatEnum.eText)
        AddFieldPropertyMap("functional_guid", "FunctionalGUID", CData.SQLFormatEnum.eText)
        AddFieldPropertyMap("consolidator", "ReportType", CData.SQLFormatEnum.eNumber)
        AddFieldPropertyMap("published", "Hidden", CData.SQLFormatEnum.eNumber)
        AddFieldPropertyMap("post_macros", "PostMacros", CData.SQLFormatEnum.eText)
        AddFieldPropertyMap("run_addins", "RunAddins", CData.SQLFormatEnum.eText)
        AddFieldPropertyMap("render_method", "RenderMethod", CData.SQLFormatEnum.eNumber)
    End Sub

    ''' <summary>
    ''' Exposes the SystemTypeID field as a read-only SystemType object in the GUI editor.
    ''' </summary>
    Protected Overrides Sub SetForeignObjectExposers()
        AddForeignObjectExposer("SystemTypeID", "SystemType", FENVELIN.GUIEditMethodEnum.eReadOnly, New CSAASSystemType(ConnectionString))
    End Sub

    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
        Me.MasterRelation = masterRelation
    End Function
    ''' <summary>
    ''' Set before the step list is filled, so ReportEstimatedSteps builds its list at most once per
    ''' instance.
    ''' </summary>
    Private IsStepsPopulated As Boolean
    ''<summary>Returns true if report is printable and is accessible by Repcom</summary>
    Public ReadOnly Property IsViewableReport() As Boolean
        Get
            ' Returns True for the normal (0), consolidation (-1), union (3) and cube (4) types.
            ' It returns False for sub-query, cube definition, Excel link, the ETL types and any
            ' value outside the enum.
            Select Case ReportType
                Case enumReportTypes.eConsolidationReport, enumReportTypes.eNormalReport, enumReportTypes.eUnionReport, enumReportTypes.eCubeReport
                    Return True
                Case Else
                    Return False
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Passes GetSearchedListOf a 2x1 array whose row 0 holds the property name and row 1 the
    ''' value. When several reports share the GUID, the first one returned wins; with no match the
    ''' result is Nothing.
    ''' </summary>
    Public Function GetByGUID(ByVal GUID As String) As CSAASReport
        Dim arrItems(1, 0) As Object
        arrItems(0, 0) = "FunctionalGUID"
        arrItems(1, 0) = GUID
        Dim lstReports As ArrayList = GetSearchedListOf(arrItems)
        If lstReports.Count > 0 Then
            Return lstReports.Item(0)
        End If
        Return Nothing
    End Function
End Class
