' A user control lets a user pick a report folder or report in a tree and tick which tenants may
' see it. The constructor fills the tree and the tenant list. Clicking a node reads that object's
' tenant rows and sets the ticks, with mblnByPassCheckEvent set so those ticks are not written
' back. User ticks then go through ItemChecked to ALTenanAssignment: the "ALL" item globalises the
' object, and a tenant item assigns or unassigns it. Tags carry a one-letter prefix (F, R or T)
' before the id, or are "ALL", and Mid(tag, 2) strips the prefix.
Imports FENVELIN
Imports GARMEFEN

Public Class ucJalteVik

    ''' <summary>
    ''' While True, lstObjectScope_ItemChecked returns at once, so checkbox changes made by code
    ''' reach no database call.
    ''' </summary>
    Private mblnByPassCheckEvent As Boolean

    Public Sub New()

        InitializeComponent()
        ' Any failure while setting labels or loading objects or tenants is reported, and then the
        ' whole application exits.
        Try
            lblObject.Text = My.Resources.LBLOBJECT
            lblScope.Text = My.Resources.LBLSCOPE
            LoadObjects()
            LoadTenants()
        Catch ex As Exception
            HandleError(ex)
            Application.[Exit]()
        End Try
    End Sub

    Private Sub LoadObjects()

        Dim ilstImageList As ImageList
        Dim tn As TreeNode
        Dim csaag As CSAASGroup

        'code to load objects into qt tree view
        Dim csaar As New CSAASReport(gstrConn)
        Dim csaag2 As New CSAASGroup(gstrConn)
        ilstImageList = New ImageList

        'load image associated with tree
        ilstImageList.Images.Add("folder", My.Resources._32_accountants_pack_report)
        ilstImageList.Images.Add("report", My.Resources._32_report)
        tvwObjects.ImageList = ilstImageList
        'get groups then get reports in groups
        For Each csaag In csaag2.GetListOf
            If csaag.Type = "GROUP" Then
                tn = tvwObjects.Nodes.Add("F" & csaag.ID, csaag.Name, "folder")
                tn.Tag = ("F" & csaag.ID)
                tn.SelectedImageKey = "folder"
            End If
        Next

        For Each csaasr As CSAASReport In csaar.GetListOf
            ' Hidden or non-viewable reports are left out, and a report whose group has no folder
            ' node throws on the Nodes lookup and is skipped by the empty Catch.
            Try
                If Not csaasr.Hidden And csaasr.IsViewableReport Then
                    tn = tvwObjects.Nodes("F" & csaasr.Group.ID).Nodes.Add("R" & csaasr.ID, csaasr.Name, "report")
                    tn.Tag = ("R" & csaasr.ID)
                    tn.SelectedImageKey = "report"
                End If
            Catch ex As Exception
            End Try

        Next
        tvwObjects.Sort()
        tvwObjects.ExpandAll()
    End Sub

    Private Sub LoadTenants()
        Dim lvix As ListViewItem
        Dim csamt As cTenant
        Dim csamt2 As New cTenant(gstrConn)

        'this is (all) nodes
        lvix = lstObjectScope.Items.Add(("ALL"), My.Resources.TENANT_LIST_HEADER, "")
        lvix.Tag = ("ALL")
        For Each csamt In csamt2.GetListOf
            lvix = lstObjectScope.Items.Add(("T" & csamt.ID), csamt.Name, "")
            lvix.Tag = ("T" & csamt.ID)
        Next
    End Sub

    ''' <summary>
    ''' Builds a Jet OLE DB connection string for the database file at FilePath; with no As clause
    ''' the result is returned as Object.
    ''' </summary>
    Public Function GetSVDConnectionString(ByVal FilePath As String)

        GetSVDConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
        "Data Source=" & FilePath & ";" & _
        "Jet OLEDB:Database Password=<DATABASE_PASSWORD>;"

    End Function

    Private mobjUserGroup As CSAASGroup
    Public ReadOnly Property Group() As CSAASGroup
        Get
            ' The group is looked up once and cached in mobjUserGroup. The query takes the first
            ' row for member_id 1 and member_type 1, and an empty result makes Rows(0) throw.
            If mobjUserGroup Is Nothing Then
                Dim Rs As DataTable
                Dim idata As New CData(gstrConn)
                Dim sql As String = "select group_id from group_detail where member_id = " & 1 & " and member_type = " & 1L

                Rs = idata.GetDataTable(sql)
                mobjUserGroup = New CSAASGroup(gstrConn)
                mobjUserGroup.GetByID(Rs.Rows(0).Item("group_id"))
            End If

            Return mobjUserGroup
        End Get

    End Property

    Private Sub tvwObjects_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwObjects.NodeMouseClick
        Try

            ' The node is selected first because SelectedObjectId and SelectedObjectTypeId read
            ' SelectedNode when a later tick is saved.
            tvwObjects.SelectedNode = e.Node
            HandleNodeClick(e.Node)
        Catch ex As Exception
            HandleError(ex)
        End Try
    End Sub
    Private Sub HandleNodeClick(ByRef tnX As TreeNode)
        'code to show tenants for a particular object
        Dim lngID As Long = CLng(Mid(tnX.Tag, 2))

        Dim objListOfTenantsAssignedtoObject As System.Collections.ArrayList
        Dim tenAccess As New ALTenanAssignment(gstrConn)
        objListOfTenantsAssignedtoObject = tenAccess.GetTenantsForObject(lngID, Me.NodeTypeId(tnX))
        'see if any are in this list
        Dim lvix As ListViewItem
        Dim blnAny As Boolean = False

        ' The ticks set below mirror rows that already exist, so the check handler must not save
        ' them again.
        mblnByPassCheckEvent = True
        Dim tenId As Long
        For Each lvix In lstObjectScope.Items
            lvix.Checked = False
            If lvix.Tag <> "ALL" Then
                tenId = CLng(Mid(lvix.Tag, 2))
                ' Passes the id text without its prefix, so "T12" becomes "12", and IsIn compares
                ' that against each row's first column.
                If IsIn(objListOfTenantsAssignedtoObject, Mid(lvix.Tag, 2)) = True Then
                    lvix.Checked = True
                    blnAny = True
                Else
                    lvix.Checked = False
                End If
            End If
        Next
        'do the (all) node
        If blnAny = False Then
            lstObjectScope.Items("ALL").Checked = True
        Else
            lstObjectScope.Items("ALL").Checked = False
        End If
        mblnByPassCheckEvent = False
    End Sub

    Private Function IsIn(ByRef DataArray As System.Collections.ArrayList, ByVal Value As Object) As Boolean
        Dim obj As Object
        IsIn = False
        If IsNothing(DataArray) Then Exit Function
        For Each obj In DataArray
            ' Stops at the first row whose first column equals Value; a Nothing list or no match
            ' gives False.
            If obj(0) = Value Then
                IsIn = True
                Exit For
            End If
        Next
    End Function

    Private Sub lstObjectScope_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lstObjectScope.ItemChecked
        Try
            If mblnByPassCheckEvent = True Then
                Exit Sub
            End If
            Dim tenId As Long
            Dim lvix As ListViewItem
            Dim tenAccess As New ALTenanAssignment(gstrConn)
            lvix = e.Item
            ' "ALL" maps to tenant id 0, which selects globalising below instead of a
            ' single-tenant assignment.
            If lvix.Tag = "ALL" Then
                tenId = 0
            Else
                tenId = CLng(Mid(lvix.Tag, 2))
            End If
            If lvix.Checked = True Then
                'assign the user to a tenant
                If gblnLoaded Then
                    If tenId = 0 Then
                        tenAccess.GlobaliseObjectTenancy(CLng(SelectedObjectId), SelectedObjectTypeId)
                    Else
                        tenAccess.AssignObjectToTenant(tenId, CLng(SelectedObjectId), SelectedObjectTypeId)
                    End If
                End If

                'set the all node correctly
                RemoveHandler lstObjectScope.ItemChecked, AddressOf lstObjectScope_ItemChecked

                ' Ticking ALL clears every tenant tick, which matches the rows just deleted, while
                ' ticking a tenant clears ALL.
                If tenId = 0 Then
                    For Each lvix In lstObjectScope.Items
                        If lvix.Tag <> "ALL" Then
                            lvix.Checked = False
                        Else
                            lvix.Checked = True
                        End If
                    Next
                Else
                    lstObjectScope.Items("ALL").Checked = False
                End If
                AddHandler lstObjectScope.ItemChecked, AddressOf lstObjectScope_ItemChecked

            Else
                If gblnLoaded Then
                    'dont allow last entry of removal
                    If CountCheckedItems(lstObjectScope) = 0 Then
                        mblnByPassCheckEvent = True
                        lvix.Checked = True
                        mblnByPassCheckEvent = False
                        Throw New exNoneAssigned
                    End If
                    ' Deletes only this tenant's row; for the ALL item tenId is 0.
                    tenAccess.UnassignObjectFromTenant(tenId, CLng(SelectedObjectId), SelectedObjectTypeId)
                End If
            End If

        Catch exu As exNoneAssigned
            HandleUserError(exu)
        Catch ex As Exception
            HandleError(ex)
        End Try

    End Sub
    Public ReadOnly Property SelectedObjectId()
        Get
            ' Returns the selected node's id text without the prefix; callers convert it with
            ' CLng.
            SelectedObjectId = Mid(tvwObjects.SelectedNode.Tag, 2)
        End Get
    End Property
    Public ReadOnly Property SelectedObjectTypeId()
        Get
            SelectedObjectTypeId = NodeTypeId(tvwObjects.SelectedNode)
        End Get
    End Property

    ''' <summary>
    ''' Maps the tag's first letter to an object type: R gives Report (6), F gives Folder (5) and C
    ''' gives Container (3); any other prefix leaves the result Nothing.
    ''' </summary>
    Public ReadOnly Property NodeTypeId(ByVal NodeX As TreeNode)
        Get
            If NodeX.Tag.ToString.Substring(0, 1) = "R" Then
                NodeTypeId = ALTenanAssignment.eMetaDataObjectType.Report
            ElseIf NodeX.Tag.ToString.Substring(0, 1) = "F" Then
                NodeTypeId = ALTenanAssignment.eMetaDataObjectType.Folder
            ElseIf NodeX.Tag.ToString.Substring(0, 1) = "C" Then
                NodeTypeId = ALTenanAssignment.eMetaDataObjectType.Container
            End If
        End Get
    End Property


    Private Sub ucJalteVik_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub ucJalteVik_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move

    End Sub

    Public Sub SelectFirstObjecT()
        'this sub is used by the parent control 
        'so that on first load of the control 
        'a node is selected

        'raise node selection event on first node
        'turn off check handler
        tvwObjects.SelectedNode = tvwObjects.Nodes(0)
        mblnByPassCheckEvent = True
        HandleNodeClick(tvwObjects.Nodes(0))
        mblnByPassCheckEvent = False

    End Sub

    ''' <summary>
    ''' The ALL item is counted too; with ALL unticked and two tenants ticked the result is 2.
    ''' </summary>
    Private Function CountCheckedItems(ByVal lstObjectScope As ListView) As Long
        Dim Counter As Long = 0
        Dim lviny As ListViewItem
        For Each lviny In lstObjectScope.Items
            If lviny.Checked = True Then
                Counter = Counter + 1
            End If
        Next
        CountCheckedItems = Counter
    End Function

End Class
