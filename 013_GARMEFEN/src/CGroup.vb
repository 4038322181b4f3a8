' Loads every row of the groups table over ODBC into a DataSet and browses it through a row
' cursor, miCurrRow, over the table's default DataView. Refresh must run before any navigation,
' ID, Name, raw_data, NoData or EOF member, because those read dvData, which stays Nothing until
' then. When secure mode, the security check and UseSecurity are all on, Refresh passes the filled
' rows to RemoveDeniedFolders, which marks each folder the login may not use as deleted so the
' view hides it. Children lazily builds one CReport on the same connection string and points its
' Parent back at this group.
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Data.Odbc

Friend Class CGroup
    Inherits IPassesInConnectionString
    Implements IBrowsable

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

    Private daDataAdapter As OdbcDataAdapter
    Private dsDataSet As DataSet
    Private dvData As DataView
    ''' <summary>
    ''' Zero-based position in dvData; nothing clamps it, so it can reach -1 or dvData.Count.
    ''' </summary>
    Private miCurrRow As Integer
    Private moChildren As IBrowsable
    Private loadCommand As Odbc.OdbcCommand
    Private moParent As IBrowsable

    ''' <summary>
    ''' Narrowed with CInt when passed to RemoveDeniedFolders, so a value outside the Integer range
    ''' overflows during Refresh.
    ''' </summary>
    Private mlngLoginID As Long
    Private mblnUseSecurity As Boolean

    Public Enum enumGroupEntities

        eReport = 1

    End Enum

    Public Enum eMetaDataObjectType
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

#Region "Refresh"
    ''' <summary>
    ''' Rebuilds the adapter, data set and view and resets the cursor to 0, so any earlier position
    ''' is lost.
    ''' </summary>
    Private Sub IBrowsable_Refresh() Implements IBrowsable.Refresh

        Dim clsSecurity As CSecurity
        Dim tbl As DataTable

        'Blank object first
        daDataAdapter = New OdbcDataAdapter
        If Not dvData Is Nothing Then
            dvData.Dispose()
            dvData = Nothing
        End If
        miCurrRow = 0

        With daDataAdapter
            Try
                .SelectCommand = GetLoadCommand()
                dsDataSet = New DataSet
                .Fill(dsDataSet, "groups")
                tbl = dsDataSet.Tables("groups")

                ' Rows are filtered only when GConfig.SecureMode, CheckSecurityOn and UseSecurity
                ' are all true; otherwise every group stays visible.
                If GConfig.SecureMode Then
                    clsSecurity = New CSecurity(ConnectionString)
                    If clsSecurity.CheckSecurityOn AndAlso mblnUseSecurity Then
                        Call RemoveDeniedFolders(CInt(mlngLoginID))
                    End If
                    clsSecurity = Nothing
                End If

                ' The default view shows current rows only, so rows marked deleted by
                ' RemoveDeniedFolders are left out of every cursor operation.
                dvData = tbl.DefaultView
            Catch e As Exception
                Throw e
            Finally
                If Not .SelectCommand Is Nothing Then
                    If Not .SelectCommand.Connection Is Nothing Then
                        .SelectCommand.Connection.Dispose()
                    End If
                    .SelectCommand.Dispose()
                End If
                .Dispose()
            End Try

        End With
    End Sub
#End Region

    ''' <summary>
    ''' Each group of actions uses its own hundred block, e.g. 101xx for reports and 102xx for
    ''' folders.
    ''' </summary>
    Public Enum eSecuredActions
        'Reports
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

        'Folders
        FolderAll = 10201
        FolderOpen = 10202
        FolderAddChildren = 10203
        FolderEdit = 10204
        FolderDelete = 10205
        FolderUse = 10206

        'Calendars
        CntUseInReport = 10301
        CntSelectForReport = 10302

        'Connections
        ConnUseInReport = 10401

        ' SAS Portal Classic Actions
        RootAll = 10501
        RootOpen = 10502
        RootAddChildren = 10503
        ' publisher 2009 Actions
        RootToggleOutputMode = 10504


        'Admin
        AdminRootAll = 10601
        AdminRootOpen = 10602
        AdminRootAddChildren = 10603
        AdminRootEdit = 10604
        ' publisher 2009 Actions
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
        '2009 action
        AdminConnImportReport = 10709

        AdminCntAll = 10801
        AdminCntOpen = 10802
        AdminCntAddChildren = 10803
        AdminCntEdit = 10804
        AdminCntDelete = 10805
        AdminCntMove = 10806
        AdminCntCopy = 10807
        AdminCntUse = 10808

        'SPC Connection type is not allowed
        AdminConnTypeAll = 10901
        AdminConnTypeOpen = 10902
        AdminConnTypeAddChildren = 10903
        AdminConnTypeEdit = 10904
        AdminConnTypeDelete = 10905
        ' 2008.1
        AdminConnTypeCreateMBFile = 10905
    End Enum

#Region "RemoveDeniedFolders"
    ''' <summary>
    ''' Initialises a late-bound security object for folders with the login, then asks it whether
    ''' each row's id is permitted for FolderAll and FolderUse in one call; any exception from that
    ''' check, not only a refusal, counts as denial.
    ''' </summary>
    Public Sub RemoveDeniedFolders(ByVal LogId As Integer)
        Dim objPLSEC As Object
        Dim objGeneral As Object
        Dim dr As DataRow
        Dim lngActionNos() As eSecuredActions
        Dim x As Integer

        Try
            'Security Optimization
            ReDim lngActionNos(1)
            lngActionNos(0) = eSecuredActions.FolderAll
            lngActionNos(1) = eSecuredActions.FolderUse

            objGeneral = CreateObject("ALWrapper.cGeneral")
            objPLSEC = objGeneral.GetPLSEC()

            With objPLSEC
                .Initialise((GConfig.SVDConnectionString), LogId, eMetaDataObjectType.Folder)

            End With

            ' Delete on a filled row only marks it Deleted, so the row stays in Rows, indices are
            ' unaffected, and it drops out of the default view.
            For x = dsDataSet.Tables(0).Rows.Count - 1 To 0 Step -1
                dr = dsDataSet.Tables(0).Rows(x)
                Try
                    'Security Optimization
                    objPLSEC.AssertPermittedOCE(dr("id"), lngActionNos)
                Catch ex As Exception
                    dr.Delete()
                End Try
            Next
            dr = Nothing
        Catch e As Exception
            Throw e
        Finally
            ReleaseCOMObject(objPLSEC)
            ReleaseCOMObject(objGeneral)
            GC.Collect()
        End Try

    End Sub

    ''' <summary>
    ''' ReleaseComObject drops one reference, FinalReleaseComObject drops any left, and the ByRef
    ''' argument leaves the caller's variable as Nothing.
    ''' </summary>
    Public Sub ReleaseCOMObject(ByRef objCOM As Object)
        If Not objCOM Is Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(objCOM)
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objCOM)
            objCOM = Nothing
        End If
    End Sub
#End Region


#Region "SSeek"
    ''' <summary>
    ''' Linear scan from the first view row, with the function's own name holding the found flag. On
    ''' a hit the cursor stays on the match; on a miss it ends at dvData.Count. Example: with 3 rows
    ''' and no match the cursor goes -1, 0, 1, 2, 3 and EOF becomes true.
    ''' </summary>
    Private Function IBrowsable_SSeek(ByVal ID As Long) As Boolean Implements IBrowsable.SSeek
        miCurrRow = -1
        While Not IBrowsable_SSeek And miCurrRow < dvData.Count
            miCurrRow = miCurrRow + 1
            If miCurrRow < dvData.Count Then
                If dvData.Item(miCurrRow)("ID") = ID Then IBrowsable_SSeek = True
            End If
        End While
    End Function
#End Region

#Region "Children"
    Private ReadOnly Property IBrowsable_Children() As IBrowsable Implements IBrowsable.Children
        Get
            ' The child is created once, but Parent is reassigned on every read.
            If moChildren Is Nothing Then moChildren = New CReport(ConnectionString)
            moChildren.Parent = Me
            IBrowsable_Children = moChildren
        End Get
    End Property
#End Region

#Region "EOF"
    Private ReadOnly Property IBrowsable_EOF() As Boolean Implements IBrowsable.EOF

        Get
            ' Only an exact match with Count is end; a cursor of -1, after MovePrevious from row 0
            ' or MoveLast on an empty view, is not EOF.
            If miCurrRow = dvData.Count Then
                IBrowsable_EOF = True
            Else
                IBrowsable_EOF = False
            End If
        End Get
    End Property
#End Region

#Region "Parent"
    Private Property IBrowsable_Parent() As IBrowsable Implements IBrowsable.Parent
        Get
            IBrowsable_Parent = moParent
        End Get
        Set(ByVal pVal As IBrowsable)
            moParent = pVal
        End Set
    End Property
#End Region

#Region "Move First-Last-Previous"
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

#End Region

#Region "ID"
    Private ReadOnly Property IBrowsable_ID() As Integer Implements IBrowsable.ID
        Get
            ' The cursor must lie within 0 to Count - 1, or the DataView indexer throws.
            IBrowsable_ID = CInt(dvData.Item(miCurrRow)("ID"))
        End Get
    End Property
#End Region

#Region "Name"
    Private ReadOnly Property IBrowsable_Name() As String Implements IBrowsable.Name
        Get
            IBrowsable_Name = CStr(dvData.Item(miCurrRow)("Name"))
        End Get
    End Property
#End Region

#Region "Cast me"
    ''' <summary>
    ''' Has no body, so it returns Nothing; CastBrowsable does the real cast through ICast.
    ''' </summary>
    Private Function IBrowsable_CastMe() As Object Implements IBrowsable.CastMe
    End Function

    Public Function CastBrowsable() As IBrowsable
        Dim objCast As ICast
        objCast = New ICast
        CastBrowsable = objCast.CastXBrowsable(Me)
        objCast = Nothing
    End Function
#End Region

#Region "Constructor"
    Public Sub New(ByVal ConnectionString As String)
        MyBase.new(ConnectionString)
        InitObjects()
    End Sub

    Public Sub New()
        MyBase.new()
        InitObjects()
    End Sub

    Private Sub InitObjects()
        ' Creates the shared GConfig only if none exists yet; later instances reuse it.
        If IsNothing(GConfig) Then GConfig = New CConfiguration(ConnectionString)
    End Sub
#End Region


#Region "Load Command"
    ''' <summary>
    ''' Sorts by name, then id, so groups with equal names keep a fixed order. The connection comes
    ''' from GConfig.SVDConnectionString, not this object's ConnectionString, and Refresh disposes
    ''' it after Fill.
    ''' </summary>
    Private Function GetLoadCommand() As OdbcCommand
        Dim strSelect As String
        strSelect = "SELECT grp.* " & vbNewLine
        strSelect = strSelect & "FROM groups grp" & vbNewLine
        strSelect = strSelect & "ORDER BY grp.name, grp.id" & vbNewLine

        loadCommand = New OdbcCommand(strSelect, New OdbcConnection(GConfig.SVDConnectionString))
        loadCommand.CommandType = CommandType.Text

        GetLoadCommand = loadCommand
    End Function
#End Region

#Region "Raw Data Data"
    ''' <summary>
    ''' Returns the live DataRowView at the cursor, so edits through it change dsDataSet.
    ''' </summary>
    Private ReadOnly Property IBrowsable_raw_data() As System.Data.DataRowView Implements IBrowsable.raw_data
        Get
            IBrowsable_raw_data = dvData.Item(miCurrRow)
        End Get
    End Property
#End Region

#Region "Is there any Data in Data Set"
    Private ReadOnly Property IBrowsable_NoData() As Boolean Implements IBrowsable.NoData
        Get
            ' Also true when every row was hidden as denied.
            IBrowsable_NoData = CBool(IIf(dvData.Count = 0, True, False))
        End Get
    End Property
#End Region

#Region "UserID"
    Public WriteOnly Property LoginID() As Long
        Set(ByVal pVal As Long)
            mlngLoginID = pVal
        End Set
    End Property
#End Region

#Region "Use Security"
    ''' <summary>
    ''' Defaults to False, so the denied-folder filter stays off unless this is set before Refresh.
    ''' </summary>
    Public WriteOnly Property UseSecurity() As Boolean
        Set(ByVal pVal As Boolean)
            mblnUseSecurity = pVal
        End Set
    End Property
#End Region

#Region "Data"
    ''' <summary>
    ''' The groups table here still holds the rows marked Deleted by the security filter, unlike the
    ''' browsing view.
    ''' </summary>
    Public ReadOnly Property Data() As DataSet
        Get
            Data = dsDataSet
        End Get
    End Property
#End Region

End Class
