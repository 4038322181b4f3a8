' Fills the role, user and report panels of the main form and writes role assignments back. Roles
' are loaded into treeRoles either from every stored role or, when a tenant code is set, from only
' that tenant's roles. Users and reports are loaded into checked lists whose item positions line
' up with form-level id lists such as gArrUserIds and gArrReportIds. When a role is selected, the
' *ListState routines tick the items already assigned to it. The Save*ListChange routines then
' create or delete records as items are ticked, storing the new record ids at the same index. The
' lists' Tag is set to CONST_AppDriven or cleared around each programmatic change.
Imports FENVELIN
Imports IxtaBex.ALGUIFunctions

Partial Public Class FmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Role node ids come from the role ID, so the rest of the form reads the selected node's Name
    ''' as the role id. Admin roles, the priority "users" role and plain roles use three different
    ''' tree-add property types.
    ''' </summary>
    Private Sub LoadRoleTree()
        '-----------------
        'Loads the role tree
        '-----------------
        Dim IsDCSColumn As Boolean
        ' With no tenant code, every role is listed through clsRole and the DCS start-mode filter
        ' applies. With a tenant code, the tenant branch below lists only roles linked to that
        ' tenant and skips the DCS filter.
        If Main.gStrTenantCode = "" Then
            Dim objRole As New clsRole(Main.GetConfigSVDConnectionString)
            Dim arrList As ArrayList = objRole.GetListOf
            For Each objEntity As clsRole In arrList
                Dim IsAdmin As Boolean = False
                If IsHiddenRole(objEntity.Name) Then Continue For
                ' In DCS start mode, only roles flagged DCSRole are shown; otherwise every role
                ' that is not hidden is shown.
                If IsDCSStartMode() Then
                    IsDCSColumn = objEntity.DCSRole
                Else
                    IsDCSColumn = True
                End If
                If IsDCSColumn Then
                    ' A role counts as admin only when all four access modes equal 2. For example,
                    ' modes 2,2,2,1 give a plain node.
                    If objEntity.AccessMode = 2 And objEntity.ObjectAccessMode = 2 And objEntity.AdminAccessMode = 2 And objEntity.AdminObjectAccessMode = 2 Then IsAdmin = True
                    If IsAdmin Then
                        SetProperty(treeRoles, PropertyTypes.AddTreeNodeAdmin, objEntity.ID, objEntity.Name)
                    ElseIf IsSageAccBI() And objEntity.Name.ToLower = "users" Then
                        SetProperty(treeRoles, PropertyTypes.InsertPriorityTreeNode, objEntity.ID, objEntity.Name)
                    Else
                        SetProperty(treeRoles, PropertyTypes.AddTreeNode, objEntity.ID, objEntity.Name)
                    End If
                End If
            Next
            arrList = Nothing
            objRole = Nothing
        Else
            Dim ObjData As New CData(Main.GetConfigSVDConnectionString)
            Dim SQLQuery As String
            Dim DataReader As IDataReader
            ' Joins role to tenant through tenant_roles and sorts by role name. Apostrophes in the
            ' tenant code are doubled so the code stays a single SQL string literal, e.g. O'Neil
            ' becomes 'O''Neil'.
            SQLQuery = "SELECT role.id, role.name, role.access_mode, role.object_access_mode, role.admint_access_mode, role.admint_object_access_mode FROM role INNER JOIN (tenant INNER JOIN tenant_roles ON tenant.id = tenant_roles.tenant_id) ON role.id = tenant_roles.role_id WHERE (((tenant.code)='" & Replace(Main.gStrTenantCode, "'", "''") & "')) ORDER BY role.name"

            DataReader = ObjData.GetDataReader(SQLQuery)
            Dim roleid As String
            Dim name As String
            Dim IsAdmin As Boolean = False
            ' Reads each row's columns by position, matching the SELECT order: id, name, then the
            ' four access modes.
            While DataReader.Read
                roleid = DataReader.GetValue(0)
                name = DataReader.GetValue(1)
                ' Reset on every row because IsAdmin is declared outside the loop and would
                ' otherwise carry over from the previous role.
                IsAdmin = False
                If IsHiddenRole(name) Then Continue While
                Dim AccessMode As Integer = DataReader.GetValue(2)
                Dim ObjectAccessMode As Integer = DataReader.GetValue(3)
                Dim AdminAccessMode As Integer = DataReader.GetValue(4)
                Dim AdminObjectAccessMode As Integer = DataReader.GetValue(5)
                If AccessMode = 2 And ObjectAccessMode = 2 And AdminAccessMode = 2 And AdminObjectAccessMode = 2 Then IsAdmin = True
                If IsAdmin Then
                    SetProperty(treeRoles, PropertyTypes.AddTreeNodeAdmin, roleid, name)
                ElseIf IsSageAccBI() And name.ToLower = "users" Then
                    SetProperty(treeRoles, PropertyTypes.InsertPriorityTreeNode, roleid, name)
                Else
                    SetProperty(treeRoles, PropertyTypes.AddTreeNode, roleid, name)
                End If
            End While
            DataReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Decides which built-in roles stay out of the tree by comparing names case-insensitively.
    ''' "administrators" is shown when either mode function returns True. "report users" and "report
    ''' writers" are shown only under IsBICore(). Any other name is never hidden.
    ''' </summary>
    Private Function IsHiddenRole(ByVal Name As String) As Boolean
        Select Case Name.ToLower
            Case "administrators"
                If IsSageAccBI() Or IsBICore() Then
                    Return False
                Else
                    Return True
                End If
            Case "report users"
                If IsBICore() Then
                    Return False
                Else
                    Return True
                End If
            Case "report writers"
                If IsBICore() Then
                    Return False
                Else
                    Return True
                End If
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Returns True only for "administrators" or "users", in any letter case.
    ''' </summary>
    Private Function IsAccpacRole(ByVal Name As String) As Boolean
        Select Case Name.ToLower
            Case "administrators"
                Return True
            Case "users"
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Rebuilds the user list from scratch. Each visible user appends its id to gArrUserIds, so a
    ''' list position maps to that user's id.
    ''' </summary>
    Private Sub LoadUserList()
        '-----------------
        'Load the users on the grid
        '-----------------
        SetProperty(Me.lstUsers, PropertyTypes.ClearList, Nothing, Nothing)
        Me.gArrUserIds.Clear()
        ' A tenant code switches to the SQL path, which returns four parallel lists (ids, names,
        ' user types, type ids) read by the same index.
        If Main.gStrTenantCode <> "" Then
            Dim arrData() As ArrayList = SQLGetUserList()
            Dim arrId As ArrayList = arrData(0)
            Dim arrName As ArrayList = arrData(1)
            Dim arrUserType As ArrayList = arrData(2)
            Dim arrUserTypeId As ArrayList = arrData(3)
            For i As Integer = 0 To arrId.Count - 1
                AddUserEntry(arrId(i), arrName(i), arrUserType(i), arrUserTypeId(i))
            Next

        Else
            Dim objUser As New clsUser(Main.GetConfigSVDConnectionString)
            Dim arrList As ArrayList = objUser.GetListOf
            For Each objEntity As clsUser In arrList
                AddUserEntry(objEntity.ID, objEntity.Name, objEntity.UserType, objEntity.TypeId)
            Next
            arrList = Nothing
            objUser = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Decides whether a user is listed. In DCS start mode, only UserType 1 is kept. A user named
    ''' "administrator" with TypeId 0 is always left out, e.g. ("Administrator", type 1, TypeId 0)
    ''' is skipped even in that mode.
    ''' </summary>
    Private Sub AddUserEntry(ByVal Id As Long, ByVal Name As String, ByVal UserType As Long, ByVal TypeId As Integer)
        Dim IsDCSColumn As Boolean
        If IsDCSStartMode() Then
            IsDCSColumn = UserType = 1
        Else
            IsDCSColumn = True
        End If
        If Name.ToLower = "administrator" And TypeId = 0 Then IsDCSColumn = False
        If IsDCSColumn Then
            SetProperty(Me.lstUsers, PropertyTypes.AddListItem, Name, Nothing)
            gArrUserIds.Add(Id)
            ' An empty placeholder keeps the assignment-id list at the same index as the user; it
            ' is filled once an assignment exists.
            gArrUserAssignIds.Add("")
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the report list with five parallel id lists. Every report appends exactly one entry
    ''' to each list, so index i in any of them describes item i of lstReports.
    ''' </summary>
    Private Sub LoadReportList()
        '-----------------
        'Load reports on the report list box
        '-----------------
        SetProperty(Me.lstReports, PropertyTypes.ClearList, Nothing, Nothing)
        Me.gArrReportIds.Clear()
        Me.gArrReportControlDefinitionIds.Clear()
        Me.gArrReportControlEntityIds.Clear()
        Me.gArrReportContainerControlDefinitionIds.Clear()
        Me.gArrReportContainerControlEntityIds.Clear()

        Me.gFmLoadingPanel.ShowMessage(My.Resources.LOADING_DEFINITIONS)
        ' Preload the ACL information
        SQLLoadReportACLs()
        SQLLoadContainerACLs()
        SQLLoadFolderACLs()
        ' Obtain the OCDs temporary based in the reports
        Dim arrReportOCDs As ArrayList = GetReportOCDArray()
        Dim arrContainerOCDs As ArrayList = GetContainerOCDArray()

        Me.gFmLoadingPanel.ShowMessage(My.Resources.LOADING_REPORTS)
        Dim arrData() As ArrayList = SQLGetReportList()
        Dim arrIds As ArrayList = arrData(0)
        Dim arrContainerIds As ArrayList = arrData(1)
        Dim arrNames As ArrayList = arrData(2)
        For i As Integer = 0 To arrIds.Count - 1
            Dim Id As Long = arrIds(i)
            Dim ContainerId As Long = arrContainerIds(i)
            Dim StrName As String = arrNames(i)
            ' When sorting by ID, the id is shown in the caption, e.g. report 42 "Sales" appears
            ' as "[42] Sales".
            If Me.gStrReportSortField = "ID" Then
                SetProperty(Me.lstReports, PropertyTypes.AddListItem, "[" & Id & "] " & StrName, Nothing)
            Else
                SetProperty(Me.lstReports, PropertyTypes.AddListItem, StrName, Nothing)
            End If
            Me.gArrReportIds.Add(Id)
            ' Entity ids start empty and are filled when the role's assignment state is loaded or
            ' an item is ticked.
            Me.gArrReportControlEntityIds.Add("")
            Me.gArrReportContainerControlEntityIds.Add("")
            Me.gArrReportControlDefinitionIds.Add(GetReportOCDId(CInt(Id), arrReportOCDs))
            Me.gArrReportContainerControlDefinitionIds.Add(GetContainerOCDId(CInt(ContainerId), arrContainerOCDs))
        Next
        Me.gFmLoadingPanel.ShowMessage(My.Resources.CONFIGURING_METADATA)
        ' Runs only after every report row and its definition ids are in place.
        SQLLoadRoleEntities()
        arrData = Nothing
    End Sub

    ''' <summary>
    ''' Returns every control definition matching both filter expressions. The list is consumed
    ''' destructively by GetReportOCDId, so it is rebuilt on each load.
    ''' </summary>
    Private Function GetReportOCDArray() As ArrayList
        Dim ObjDef As New clsObjectControlDefinition(Main.GetConfigSVDConnectionString)
        Dim filter As CDataEntityFilter = ObjDef.GetNewFilter
        filter.AddExpression(New CDEExprJoiner(1), New CDataEntityProperty("ObjectTypeId"), New CDEExprOperator(1), 6)  'REPORT
        filter.AddExpression(New CDEExprJoiner(1), New CDataEntityProperty("FunctionId"), New CDEExprOperator(1), 10107)    'Open
        Return ObjDef.GetListOf(filter)
    End Function

    ''' <summary>
    ''' Finds the definition for a report and removes it from the shared list, so later lookups scan
    ''' fewer items. Returning right after the removal stops the For Each from going on over the
    ''' changed list. With no match, the Long result keeps its default of 0.
    ''' </summary>
    Private Function GetReportOCDId(ByVal ReportId As Integer, ByRef Array As ArrayList) As Long
        For Each objOCD As clsObjectControlDefinition In Array
            If objOCD.ObjectId = ReportId Then
                Array.Remove(objOCD)
                Return objOCD.ID
            End If
        Next
    End Function

    Private Function GetContainerOCDArray() As ArrayList
        Dim ObjDef As New clsObjectControlDefinition(Main.GetConfigSVDConnectionString)
        Dim filter As CDataEntityFilter = ObjDef.GetNewFilter
        filter.AddExpression(New CDEExprJoiner(1), New CDataEntityProperty("ObjectTypeId"), New CDEExprOperator(1), 3)  'CONTAINER
        filter.AddExpression(New CDEExprJoiner(1), New CDataEntityProperty("FunctionId"), New CDEExprOperator(1), 10301)    'Open
        Return ObjDef.GetListOf(filter)
    End Function

    ''' <summary>
    ''' Unlike the report lookup, matches are left in the list because several reports can share one
    ''' container, and each of them needs the same definition id. Returns 0 when no definition
    ''' matches.
    ''' </summary>
    Private Function GetContainerOCDId(ByVal ContainerId As Integer, ByRef Array As ArrayList) As Long
        For Each objOCD As clsObjectControlDefinition In Array
            If objOCD.ObjectId = ContainerId Then
                Return objOCD.ID
            End If
        Next
    End Function

    Private Sub LoadUserListState(Optional ByVal All As Boolean = False, Optional ByVal App_Driven As Boolean = True)
        ' APPLIES TO ANY CONTROL
        ' If App_Driven = True then    LOAD DATA    AND     APP_DRIVEN = True
        ' If App_Driven = False then    DO NOT LOAD DATA    AND     APP_DRIVEN = False
        'This will allow you to call the function to set the property with no triggering of show grid activity
        If App_Driven Then Me.lstUsers.Tag = CONST_AppDriven Else Me.lstUsers.Tag = ""

        ' Select-all only ticks items that are unchecked, so items already checked raise no
        ' further check changes.
        If All Then
            'Select All
            For i As Integer = 0 To Me.lstUsers.Items.Count - 1
                If Not Me.lstUsers.GetItemChecked(i) Then Me.lstUsers.SetItemChecked(i, True)
            Next
        Else
            ' The clear is always marked app-driven, whatever App_Driven says; the caller's choice
            ' is restored right after.
            Me.lstUsers.Tag = CONST_AppDriven
            ClearCheckedItems(Me.lstUsers)
            If App_Driven Then Me.lstUsers.Tag = CONST_AppDriven Else Me.lstUsers.Tag = ""

            Dim objData As New clsRoleAssign(Main.GetConfigSVDConnectionString)
            Dim filter As CDataEntityFilter = objData.GetNewFilter
            ' The filter already limits the assignments to the selected role. The repeated RoleId
            ' test in the loop also compares against the node's Name.
            filter.AddExpression(Nothing, New CDataEntityProperty("RoleId"), New CDEExprOperator(1), CInt(Me.treeRoles.SelectedNode.Name))
            Dim arrList As ArrayList = objData.GetListOf(filter)
            Dim index As Integer
            For Each objEntity As clsRoleAssign In arrList
                If objEntity.RoleId = Me.treeRoles.SelectedNode.Name Then
                    ' Users hidden by AddUserEntry have no index (-1) and are skipped, so
                    ' assignments to them are neither shown nor tracked.
                    index = Me.gArrUserIds.IndexOf(CLng(objEntity.AccesorId))
                    If index >= 0 Then
                        Me.lstUsers.SetItemChecked(index, True)
                        Me.gArrUserAssignIds(index) = objEntity.ID
                    End If
                End If
            Next
            filter = Nothing
            arrList = Nothing
            objData = Nothing
        End If
        Me.lstUsers.Tag = CONST_AppDriven
        ' The select-all box is checked only when every item is ticked. An empty list gives 0 = 0,
        ' so it shows as checked with the first caption.
        Me.chkAllUsers.Checked = IIf(Me.lstUsers.CheckedItems.Count = Me.lstUsers.Items.Count, True, False)
        Me.chkAllUsers.Text = IIf(Me.lstUsers.CheckedItems.Count = Me.lstUsers.Items.Count, My.Resources.SELECT_ALL_CHECKBOX_CAPTION1, My.Resources.SELECT_ALL_CHECKBOX_CAPTION2)
        Me.lstUsers.Tag = ""
        'FH-5411 7.6.2012
        If Me.lstUsers.Items.Count > 0 Then Me.lstUsers.SelectedIndex = 0
        Me.lstUsers.Tag = ""
    End Sub

    ''' <summary>
    ''' Same flow as the user version, but the assignment lookup is left to SQLLoadReportListState.
    ''' </summary>
    Private Sub LoadReportListState(Optional ByVal All As Boolean = False, Optional ByVal App_Driven As Boolean = True)
        ' APPLIES TO ANY CONTROL
        ' If App_Driven = True then    LOAD DATA    AND     APP_DRIVEN = True
        ' If App_Driven = False then    DO NOT LOAD DATA    AND     APP_DRIVEN = False
        'This will allow you to call the function to set the property with no triggering of show grid activity
        If App_Driven Then Me.lstReports.Tag = CONST_AppDriven Else Me.lstReports.Tag = ""

        If All Then
            'Select All
            For i As Integer = 0 To Me.lstReports.Items.Count - 1
                If Not Me.lstReports.GetItemChecked(i) Then Me.lstReports.SetItemChecked(i, True)
            Next
        Else
            Me.lstReports.Tag = CONST_AppDriven
            ClearCheckedItems(Me.lstReports)
            If App_Driven Then Me.lstReports.Tag = CONST_AppDriven Else Me.lstReports.Tag = ""
            ' With no role selected, the routine returns after clearing the ticks, so the
            ' select-all box and the selection are left unchanged.
            If IsNothing(Me.treeRoles.SelectedNode) Then Exit Sub
            SQLLoadReportListState(CInt(Me.treeRoles.SelectedNode.Name))
        End If
        Me.lstReports.Tag = CONST_AppDriven
        Me.chkAllReports.Checked = IIf(Me.lstReports.CheckedItems.Count = Me.lstReports.Items.Count, True, False)
        chkAllReports.Text = IIf(Me.lstReports.CheckedItems.Count = Me.lstReports.Items.Count, My.Resources.SELECT_ALL_CHECKBOX_CAPTION1, My.Resources.SELECT_ALL_CHECKBOX_CAPTION2)
        Me.lstReports.Tag = ""
        'FH-5411 7.6.2012
        If Me.lstReports.Items.Count > 0 Then Me.lstReports.SelectedIndex = 0
        Me.lstReports.Tag = ""
    End Sub

    ''' <summary>
    ''' Loads each of the role's control entities and fetches its definition one at a time. Only
    ''' report-type definitions (type 6) tick a list item. Each ticked report then queries again for
    ''' the role's entity on that report's container definition and keeps the first match.
    ''' </summary>
    Private Sub OldLoadReportListState()
        '--------------------
        'Loads the state of report assignments for the selected role
        '--------------------
        Dim objData As New clsObjectControlEntity(Main.GetConfigSVDConnectionString)
        Dim filter As CDataEntityFilter = objData.GetNewFilter
        filter.AddExpression(Nothing, New CDataEntityProperty("RoleId"), New CDEExprOperator(1), CInt(Me.treeRoles.SelectedNode.Name))
        Dim arrList As ArrayList = objData.GetListOf(filter)
        Dim objDef As clsObjectControlDefinition
        For Each objEntity As clsObjectControlEntity In arrList
            objDef = New clsObjectControlDefinition(Main.GetConfigSVDConnectionString)
            objDef.GetByID(objEntity.AclId)
            If objDef.ObjectTypeId = 6 Then '   'REPORT'
                Dim index As Integer = Me.gArrReportIds.IndexOf(CLng(objDef.ObjectId))
                If index >= 0 Then
                    Me.lstReports.SetItemChecked(index, True)
                    Me.gArrReportControlEntityIds(index) = objEntity.ID
                    'Now load the related Container ACE
                    Dim ContainerAclId As Integer = Me.gArrReportContainerControlDefinitionIds(index)
                    Dim objACE As New clsObjectControlEntity(Main.GetConfigSVDConnectionString)
                    Dim objFilter As CDataEntityFilter = objACE.GetNewFilter
                    objFilter.AddExpression(Nothing, New CDataEntityProperty("RoleId"), New CDEExprOperator(1), CInt(Me.treeRoles.SelectedNode.Name))
                    objFilter.AddExpression(New CDEExprJoiner(1), New CDataEntityProperty("AclId"), New CDEExprOperator(1), ContainerAclId)
                    Dim arrReportList As ArrayList = objACE.GetListOf(objFilter)
                    If arrReportList.Count > 0 Then Me.gArrReportContainerControlEntityIds(index) = CType(arrReportList(0), clsObjectControlEntity).ID
                    objACE = Nothing
                    objFilter = Nothing
                End If
            End If
        Next
        Me.lstReports.Tag = CONST_AppDriven
        ' Compares the number of all entities for the role, not only report ones, with the item
        ' count.
        Me.chkAllReports.Checked = IIf(arrList.Count = Me.lstReports.Items.Count, True, False)
        Me.lstReports.Tag = ""
        filter = Nothing
        arrList = Nothing
        objData = Nothing
    End Sub

    ''' <summary>
    ''' Asks for a new name and saves it to the user at the selected list position. An empty answer
    ''' changes nothing and returns "". The entered name is returned even if the save failed and the
    ''' error went to AppErrorHandler.
    ''' </summary>
    Private Function RenameUser() As String
        Dim UserName As String = ALInputBox(My.Resources.ENTER_NEW_USERNAME, "", True, False, False, False)
        If UserName <> "" Then
            Dim objUser As clsUser
            Try
                objUser = New clsUser(Main.GetConfigSVDConnectionString)
                If objUser.GetByID(Me.gArrUserIds(Me.lstUsers.SelectedIndex)) Then
                    objUser.Name = UserName
                    objUser.Save()
                End If
                ' Reloading rebuilds the list and id mapping, and the state call ticks the
                ' selected role's users again.
                LoadUserList()
                LoadUserListState(False, True)
            Catch ex As Exception
                AppErrorHandler(ex.Message)
            Finally
                objUser = Nothing
            End Try
        End If
        Return UserName
    End Function

    ''' <summary>
    ''' Ticking creates an assignment linking the selected role to the user at itemIndex. Unticking
    ''' deletes the assignment whose id was stored at that index, if it still exists.
    ''' </summary>
    Private Sub SaveUserListChange(ByVal itemIndex As Integer, ByVal value As Boolean)
        Dim objRoleAssign As New clsRoleAssign(Main.GetConfigSVDConnectionString)
        If value Then   'New record
            ' Built as "<role> - <user>" and cut to 255 characters.
            objRoleAssign.Name = Strings.Left(Me.treeRoles.SelectedNode.Text & " - " & Me.lstUsers.Items(itemIndex).ToString, 255)
            objRoleAssign.RoleId = CInt(Me.treeRoles.SelectedNode.Name)
            objRoleAssign.AccesorId = Me.gArrUserIds(itemIndex)
            objRoleAssign.Save()
            ' The new id is kept so a later untick at this index can find and delete the record.
            Me.gArrUserAssignIds(itemIndex) = objRoleAssign.ID
        Else        'Delete record if it exists
            If objRoleAssign.GetByID(Me.gArrUserAssignIds(itemIndex)) Then objRoleAssign.DeleteCurrent()
        End If
        objRoleAssign = Nothing
    End Sub

    ''' <summary>
    ''' Ticking a report creates two entities for the selected role: one on the report's Open
    ''' definition and one on its container's definition. Unticking deletes both. In either case,
    ''' child reports are toggled to the same state at the end.
    ''' </summary>
    Private Sub SaveReportListChange(ByVal itemIndex As Integer, ByVal value As Boolean)
        Dim objADO As New clsObjectControlEntity(Main.GetConfigSVDConnectionString)
        If value Then   'New record
            'Create the report setting
            objADO.AclId = CInt(Me.gArrReportControlDefinitionIds(itemIndex))
            objADO.RoleId = CInt(Me.treeRoles.SelectedNode.Name)
            objADO.Name = Me.treeRoles.SelectedNode.Text & " - Report " & objADO.AclId & " - Allow Use"
            objADO.Save()
            Me.gArrReportControlEntityIds(itemIndex) = objADO.ID
            'Create the container setting
            objADO = New clsObjectControlEntity(Main.GetConfigSVDConnectionString)
            objADO.AclId = CInt(Me.gArrReportContainerControlDefinitionIds(itemIndex))
            objADO.RoleId = CInt(Me.treeRoles.SelectedNode.Name)
            objADO.Name = Me.treeRoles.SelectedNode.Text & " - Container " & objADO.AclId & " - Allow Use in Report"
            objADO.Save()
            ' The container slot receives the definition id rather than the new entity id. The
            ' untick path uses this stored value as the Acl_Id to find the container entity.
            Me.gArrReportContainerControlEntityIds(itemIndex) = Me.gArrReportContainerControlDefinitionIds(itemIndex)  'on Report Level Containers do not have related entities

        Else        'Delete report setting if it exists
            ' We need to check to see if the ACE being deleted is shared!!!!!!
            ' KEEP IN MIND THAT UNCHECKING FROM A FUNCTION SELECTED IN A CHECKBOX
            ' JUST CHANGES THE BASED SHARED SETTING TO A LOCAL SETTING OK
            ' So I need to get the aclid not based shared for the access mode condition
            Dim objData As New CData(Main.GetConfigSVDConnectionString)
            ' Looks up the role's entity on the stored container value; only the first row is
            ' read.
            Dim SQLQuery As String = "SELECT id from ace WHERE Role_Id = " & Me.treeRoles.SelectedNode.Name & " AND Acl_Id = " & Me.gArrReportContainerControlEntityIds(itemIndex)
            Dim DataReader As IDataReader = objData.GetDataReader(SQLQuery)
            Dim acevalue As String = ""
            ' If reading fails, the error is shown and acevalue stays "", which is then what
            ' GetByID is given below.
            Try
                DataReader.Read()
                acevalue = DataReader.GetValue(0)
            Catch ex As Exception
                MsgBox("SQL Load Internal: " & ex.Message)
            End Try
            DataReader.Close()
            DataReader = Nothing
            objData = Nothing
            ' The report entity is deleted first, and its slot cleared, only if it can still be
            ' loaded by the stored id.
            If objADO.GetByID(Me.gArrReportControlEntityIds(itemIndex)) Then
                objADO.DeleteCurrent()
                Me.gArrReportControlEntityIds(itemIndex) = ""
            End If
            If objADO.GetByID(acevalue) Then
                objADO.DeleteCurrent()
                Me.gArrReportContainerControlEntityIds(itemIndex) = ""
            End If
        End If

        ' Runs for both tick and untick, passing the report id and the new state.
        ToggleChildReportsState(Me.gArrReportIds(itemIndex), value)

        objADO = Nothing
    End Sub

End Class
