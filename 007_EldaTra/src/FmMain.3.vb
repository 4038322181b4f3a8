' Maintains roles, users and access-control records for the main form, persisting each change
' through the entity classes and then keeping the on-screen role tree and user list in step. Add
' and delete methods take their input from input boxes or the current selection, call Save or
' DeleteCurrent, then add or remove tenant link rows when Main.gStrTenantCode is non-empty and
' SaaS customer rows when IsDCSStartMode is true. gArrUserIds and gArrUserAssignIds share indexes
' with lstUsers, so AddUser and DeleteUser change all three at the same position. The interactive
' add, delete and password methods report errors through AppErrorHandler instead of passing them
' to the caller. The Ensure methods get or create object control definitions for reports,
' containers and folders, and per-role entities for folders.
Imports IXTABEX
Imports IXTABEX.ALGUIFunctions


Partial Public Class FmMain
    Inherits System.Windows.Forms.Form

#Region "Constants"

#End Region

#Region "Form Component Variables"

#End Region
    ''' <summary>
    ''' Returns the saved role name, or an empty string when the input was rejected or saving
    ''' failed, so callers can test the result for success.
    ''' </summary>
    Private Function AddRole() As String
        Dim StrInput As String = ""

        Try
            StrInput = alInputBox(My.Resources.ENTER_ROLE_NAME, "", True, False, False, False)
            ' Any rejection clears StrInput, and the StrInput <> "" test below then skips
            ' creation. A blank entry also ends there and creates nothing. The placeholder text is
            ' refused as a name, so it can never clash with the placeholder node removed further
            ' down.
            If IsHiddenRole(StrInput) Or (IsSageAccBI() And IsAccpacRole(StrInput)) Or StrInput = CONST_AddRoleContinueMessage Then
                MessageBox.Show(My.Resources.INVALID_ROLE_SYSTEM_ROLE, _
                   My.Resources.INVALID_ROLE_HEADER, _
                   MessageBoxButtons.OK, MessageBoxIcon.Error)
                StrInput = ""
            ElseIf StrInput.Length > 50 Then
                MessageBox.Show(My.Resources.INVALID_ROLE_NAME_TOO_LONG, _
                  My.Resources.INVALID_ROLE_HEADER, _
                  MessageBoxButtons.OK, MessageBoxIcon.Error)
                StrInput = ""
            ElseIf Me.RoleNameExists(StrInput) Then
                MessageBox.Show(My.Resources.INVALID_ROLE_ALREADY_EXISTS, _
                    My.Resources.INVALID_ROLE_HEADER, _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                StrInput = ""
            End If
            ' The wait cursor is set even after a rejection; the outer Finally always restores the
            ' default cursor.
            Me.Cursor = Cursors.WaitCursor
            If StrInput <> "" Then
                Dim lngNewRoleId As Long = -1
                Dim objNewRole As clsRole
                Try
                    objNewRole = New clsRole(Main.GetConfigSVDConnectionString)
                    objNewRole.Name = StrInput

                    ' Fixed access settings for every new role. In DCS mode ETLManagerAccess is
                    ' overwritten with -1 and the role is flagged as a DCS role.
                    objNewRole.AccessMode = 2
                    objNewRole.ObjectAccessMode = 1
                    objNewRole.AdminAccessMode = 2
                    objNewRole.AdminObjectAccessMode = 2

                    objNewRole.Extra1 = 1
                    objNewRole.OlapManagerAccess = 1
                    objNewRole.ETLManagerAccess = 1
                    If IsDCSStartMode() Then
                        objNewRole.ETLManagerAccess = -1
                        objNewRole.DCSRole = True
                    Else
                        objNewRole.DCSRole = False
                    End If

                    ' Save must run before ID is read. The ID becomes the tree node key, which
                    ' DeleteRole later passes to RemoveByKey.
                    objNewRole.Save()
                    lngNewRoleId = objNewRole.ID
                    ' The placeholder node is removed only when it is the single node in the tree.
                    If treeRoles.Nodes.Count = 1 Then
                        If treeRoles.Nodes(0).Text = CONST_AddRoleContinueMessage Then
                            treeRoles.Nodes(0).Remove()
                        End If
                    End If
                    Dim intLoop As Integer
                    Dim nbrComparison As Integer = 0
                    Dim tnAddedNode As TreeNode
                    Dim nbrInsertIndex As Integer = -1
                    Dim blnNodeAdded As Boolean = False
                    Dim nbrStartIndex As Integer = 0
                    ' In SageAccBI mode the sorted insert starts at index 2, so the first two
                    ' nodes always stay at the top.
                    If IsSageAccBI() Then
                        nbrStartIndex = 2
                    End If
                    For intLoop = nbrStartIndex To treeRoles.Nodes.Count - 1
                        tnAddedNode = treeRoles.Nodes(intLoop)
                        ' The new node goes before the first node whose text sorts after the name.
                        ' Example: the nodes are A, B, "Alpha" and "Delta", the input is "Beta"
                        ' and the start index is 2. "Beta" compares positive against "Alpha" and
                        ' -1 against "Delta", so it is inserted at index 3.
                        nbrComparison = String.Compare(StrInput, tnAddedNode.Text)
                        If nbrComparison = -1 Then
                            treeRoles.Nodes.Insert(intLoop, CStr(objNewRole.ID), StrInput)
                            nbrInsertIndex = intLoop
                            blnNodeAdded = True
                            Exit For
                        End If
                    Next intLoop
                    ' No later-sorting node was found, so the role is appended and its index is
                    ' the last position.
                    If Not blnNodeAdded Then
                        treeRoles.Nodes.Add(CStr(objNewRole.ID), StrInput)
                        nbrInsertIndex = treeRoles.Nodes.Count - 1
                    End If
                    ' The new node is selected before the report list and its state are reloaded,
                    ' so the reload runs with the new role current.
                    treeRoles.SelectedNode = treeRoles.Nodes(nbrInsertIndex)
                    Me.LoadReportList()
                    Me.LoadReportListState(False, True)


                Catch ex As Exception
                    ' Clearing the name makes the function return "". Rethrowing sends the error
                    ' to the outer Catch, so the tenant insert below is skipped.
                    StrInput = ""
                    Throw ex


                Finally
                    objNewRole = Nothing
                End Try
                'Insert the new role in the tenant_roles table
                If lngNewRoleId <> -1 Then
                    ' A tenant link is written only when a tenant code is set. Single quotes in
                    ' the code are doubled for the SQL literal. The INSERT…SELECT adds one row per
                    ' tenant row that has that code, and none if no tenant matches.
                    If Main.gStrTenantCode <> "" Then
                        Dim objData As FENVELIN.CData = New FENVELIN.CData(Main.GetConfigSVDConnectionString)
                        Dim strSQL As String = "INSERT INTO tenant_roles ( tenant_id, role_id ) " & _
                                               "SELECT tenant.id, " & lngNewRoleId & " FROM tenant WHERE (((tenant.code)= '" & Main.gStrTenantCode.Replace("'", "''") & "'))"
                        objData.ExecuteScalar(strSQL)
                    End If
                End If
            End If
        Catch ex As Exception
            Me.AppErrorHandler(ex.Message)
        Finally
            Me.Cursor = Cursors.Default
        End Try
        Return StrInput
    End Function
    ''' <summary>
    ''' Compares the input against the text of each top-level node in treeRoles, ignoring case and
    ''' surrounding spaces, so " admin " matches "Admin". Child nodes are not searched, but the
    ''' placeholder and any fixed top nodes are.
    ''' </summary>
    Private Function RoleNameExists(ByVal Input As String) As Boolean
        Dim Node As TreeNode
        Dim found_match_flag As Boolean = False
        For Each Node In treeRoles.Nodes
            If Trim(Node.Text.ToUpper) = Trim(Input.ToUpper) Then
                found_match_flag = True
                Exit For
            End If
        Next Node
        Return found_match_flag
    End Function
    ''' <summary>
    ''' Asks for the name first and asks for a password only if a name was given; an empty password
    ''' is accepted. Duplicate names are not checked here. If saving fails, the entered name is
    ''' still returned, because strName is not cleared.
    ''' </summary>
    Private Function AddUser() As String
        Dim strName As String = ""
        Dim strPass As String = ""
        Dim objUser As clsUser

        Try
            strName = alInputBox(My.Resources.ENTER_USERNAME, "", True, False, False, False)
            If strName <> "" Then
                strPass = alInputBox(My.Resources.ENTER_PASSWORD, "", True, False, False, False)
                Try
                    objUser = New clsUser(Main.GetConfigSVDConnectionString)
                    objUser.Name = strName
                    objUser.Password = strPass
                    ' Every new user gets TypeId 1 and Barred 0. UserType is set to 1 only in DCS
                    ' mode.
                    objUser.TypeId = 1
                    objUser.Barred = 0
                    If IsDCSStartMode() Then
                        objUser.UserType = 1
                    End If

                    objUser.Save()
                    If IsDCSStartMode() Then
                        ' Runs after Save because the accessor row needs the user's new ID.
                        Me.AddSAASUserEntriesForNewAccessor(objUser)
                    End If

                    ' Appending the ID, an empty assignment entry and the name together keeps
                    ' index i of lstUsers pointing at index i of both lists. ChangeUserPassword
                    ' and DeleteUser read the lists by lstUsers.SelectedIndex.
                    Me.gArrUserIds.Add(objUser.ID)
                    Me.gArrUserAssignIds.Add("")
                    Me.lstUsers.Items.Add(strName)
                Catch ex As Exception
                    Throw ex
                Finally
                    objUser = Nothing
                End Try
            End If
        Catch ex As Exception
            Me.AppErrorHandler(ex.Message)
        End Try
        Return strName
    End Function
    ''' <summary>
    ''' Creates the role named exactly "DCS Users", the name GetDefaultDCSRoleID looks for, with
    ''' fixed permission values and the DCS flag set.
    ''' </summary>
    Private Sub CreateDCSDefaultRole()
        Dim crl As GARMEFEN.ALRole = New GARMEFEN.ALRole(Main.GetConfigSVDConnectionString)
        ' The instance returned by GetNewInstance replaces crl, and all the settings below are
        ' applied to that returned object.
        crl = crl.GetNewInstance
        With crl
            .Name = "DCS Users"
            .RmngrPermissionMode = 2
            .RmngrObjectPermissionMode = 1
            .AdminPermissionMode = 2
            .AdminObjectPermissionMode = 2
            .ETLManagerAccess = -1
            .OlapManagerAccess = 0
            .DCSRole = True
            .Save()
        End With
    End Sub
    ''' <summary>
    ''' Scans every role from GetListOf for the exact, case-sensitive name "DCS Users". It returns
    ''' the ID of the first match, or -1 if no role has that name.
    ''' </summary>
    Private Function GetDefaultDCSRoleID() As Long
        Dim crl As GARMEFEN.ALRole = New GARMEFEN.ALRole(Main.GetConfigSVDConnectionString)
        Dim lCounter As GARMEFEN.ALRole
        Dim bDefaultDCSRoleFound As Boolean
        Dim lDefaultDCSRoleID As Long
        Try
            For Each lCounter In crl.GetListOf
                If lCounter.Name = "DCS Users" Then
                    bDefaultDCSRoleFound = True
                    lDefaultDCSRoleID = lCounter.ID
                    Exit For
                End If
            Next
            If bDefaultDCSRoleFound Then
                Return lDefaultDCSRoleID
            Else
                Return -1
            End If
        Catch ex As Exception
            Me.AppErrorHandler(ex.Message)
        Finally
            crl = Nothing
            lCounter = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Creates a SaaS customer whose first name is the user's name and whose last name is empty,
    ''' then an accessor row linking that customer to the user. The customer is saved first so its
    ''' ID exists for the link.
    ''' </summary>
    Private Function AddSAASUserEntriesForNewAccessor(ByVal objUser As clsUser) As Boolean

        Dim objSaaSCustomer As GARMEFEN.CSAASCustomer
        Dim objAccessor As GARMEFEN.CSAASCustomerAccessor

        objSaaSCustomer = New GARMEFEN.CSAASCustomer(Main.GetConfigSVDConnectionString)
        With objSaaSCustomer
            .GetNewInstance()
            .FirstName = objUser.Name
            .LastName = ""
            .CustomerCountryId = 1
            .CustomerTypeId = 1
            .CustomerLanguageId = 1
            .Active = True

            .Save()
        End With

        objAccessor = New GARMEFEN.CSAASCustomerAccessor(Main.GetConfigSVDConnectionString)
        With objAccessor
            .GetNewInstance()
            .FkCustomerId = objSaaSCustomer.ID
            .FkAccesorId = objUser.ID
            .BActive = 1

            .Save()

        End With

    End Function
    ''' <summary>
    ''' Counts the customers linked to the accessor and stops if there are none. Otherwise it reads
    ''' one linked customer ID with TOP 1, deletes all link rows for the accessor, and then deletes
    ''' that customer. If several customers are linked, every link row is removed but only the
    ''' customer returned by TOP 1 is deleted.
    ''' </summary>
    Private Function DeleteSAASUserEntriesForAccessor(ByVal AccessorID As Long) As Boolean

        Dim objData As FENVELIN.CData
        Dim lDoesCustomerExist As Long
        Dim SaaSCustomerID As Long

        objData = New FENVELIN.CData(Main.GetConfigSVDConnectionString)
        lDoesCustomerExist = objData.ExecuteScalar("SELECT COUNT(id) FROM saas_customer " + _
            "WHERE id IN (SELECT fk_customer_id FROM saas_customer_accesor " + _
            "WHERE fk_accesor_id = " & AccessorID & ")")

        If lDoesCustomerExist > 0 Then
            SaaSCustomerID = objData.ExecuteScalar("SELECT TOP 1 fk_customer_id FROM " & _
                "saas_customer_accesor WHERE fk_accesor_id = " & AccessorID & "")

            ' Link rows are deleted before the customer row they point to.
            Dim strSQL As String = "DELETE FROM saas_customer_accesor WHERE fk_accesor_id = " & AccessorID & ""
            objData.ExecTransaction(strSQL)
            strSQL = "DELETE FROM saas_customer WHERE id = " & SaaSCustomerID & ""
            objData.ExecTransaction(strSQL)

        End If

    End Function
    ''' <summary>
    ''' Unchecks every checked item and leaves unchecked items as they are.
    ''' </summary>
    Private Sub ClearCheckedItems(ByRef Listbox As System.Windows.Forms.CheckedListBox)
        Dim intLoop As Integer
        For intLoop = 0 To Listbox.Items.Count - 1
            If (Listbox.GetItemChecked(intLoop) = True) Then
                Listbox.SetItemChecked(intLoop, False)
            End If
        Next intLoop
    End Sub
    ''' <summary>
    ''' Finds the user whose ID sits at the selected lstUsers index in gArrUserIds and returns that
    ''' user's name, or "" if the lookup fails. With nothing selected, SelectedIndex is -1 and
    ''' ArrayList.Item throws; the Catch reports it and "" is returned.
    ''' </summary>
    Private Function ChangeUserPassword() As String
        Dim strName As String = ""
        Dim StrInput As String
        Dim blnCancelled As Boolean
        Dim objUser As clsUser

        Try
            objUser = New clsUser(Main.GetConfigSVDConnectionString)
            If objUser.GetByID(Me.gArrUserIds.Item(Me.lstUsers.SelectedIndex)) = True Then
                ' The box starts empty: the current password is not shown. Cancelling leaves it
                ' unchanged, but the name is still returned. An empty entry that is not cancelled
                ' saves an empty password.
                StrInput = alInputBox(My.Resources.ENTER_NEW_PASSWORD, "", True, False, False, blnCancelled)
                strName = objUser.Name
                If blnCancelled = False Then
                    objUser.Password = StrInput
                    objUser.Save()
                End If
            End If

        Catch ex As Exception
            Me.AppErrorHandler(ex.Message)
        Finally
            objUser = Nothing
        End Try
        Return strName
    End Function
    ''' <summary>
    ''' Only union reports have children to update. For each child ID that appears in gArrReportIds,
    ''' the item at the same lstReports index is set to the given checked state. Children that are
    ''' not listed are skipped.
    ''' </summary>
    Private Sub ToggleChildReportsState(ByVal ReportId As String, ByVal value As Boolean)
        Dim objReportManager As GARMEFEN.CReportManager
        Dim childReports() As Long
        Dim intLoop As Integer
        Dim childReportId As Integer
        Dim IndexofChild As Integer
        objReportManager = New GARMEFEN.CReportManager(Main.GetConfigSVDConnectionString)
        If objReportManager.IsUnionReport(ReportId) Then
            childReports = objReportManager.GetUnionReportChildrenIDs(ReportId)
            For intLoop = 0 To (childReports.Length - 1) Step 1
                childReportId = CInt(childReports(intLoop))
                ' ArrayList.IndexOf matches with Object.Equals, and a boxed Integer never equals a
                ' boxed Long. The ID is therefore converted to Long so it can match entries stored
                ' as Long.
                IndexofChild = Me.gArrReportIds.IndexOf(CLng(childReportId))
                If IndexofChild >= 0 Then
                    Me.lstReports.SetItemChecked(IndexofChild, value)
                End If
            Next
        End If
        objReportManager = Nothing
    End Sub
    ''' <summary>
    ''' Reads the role name from the selected node's Text and the role ID from its Name, the key
    ''' AddRole assigned. It deletes the role, its tenant link, its role assignments and its object
    ''' control entities, then removes the node and reloads the report list. The name is returned
    ''' even when a step failed.
    ''' </summary>
    Private Function DeleteRole() As String
        Me.Cursor = Cursors.WaitCursor
        Dim objRole As clsRole
        Dim StrInput As String = Me.treeRoles.SelectedNode.Text
        Dim roleId As String = Me.treeRoles.SelectedNode.Name
        Dim objRoleAssign As clsRoleAssign
        Dim objObjectControlEntity As clsObjectControlEntity
        Dim objData As FENVELIN.CData
        Try
            Try
                objRole = New clsRole(Main.GetConfigSVDConnectionString)
                objRole.GetByID(roleId)
                objRole.DeleteCurrent()
                'Delete tenant_roles entry
                If Main.gStrTenantCode <> "" Then
                    objData = New FENVELIN.CData(Main.GetConfigSVDConnectionString)
                    Dim strSQL As String = "DELETE FROM tenant_roles WHERE role_id = " & roleId & " AND tenant_id IN (SELECT id FROM tenant WHERE code = '" & Main.gStrTenantCode.Replace("'", "''") & "')"
                    objData.ExecuteScalar(strSQL)
                End If
                Dim objFilter As FENVELIN.CDataEntityFilter
                objRoleAssign = New clsRoleAssign(Main.GetConfigSVDConnectionString)
                objFilter = objRoleAssign.GetNewFilter
                ' Filters on RoleId; the string key is converted with CInt. Each matching
                ' assignment is then deleted one at a time.
                objFilter.AddExpression(Nothing, New FENVELIN.CDataEntityProperty("RoleId"), New FENVELIN.CDEExprOperator(FENVELIN.CDEExprOperator.Types.EqualsTo), CInt(roleId))
                Dim lstRoleAssignCollection As ArrayList = objRoleAssign.GetListOf(objFilter)
                Dim roleAsssign As clsRoleAssign
                For Each roleAsssign In lstRoleAssignCollection
                    roleAsssign.DeleteCurrent()
                Next
                objFilter = Nothing
                lstRoleAssignCollection = Nothing
                objRoleAssign = Nothing

                ' Delete associated ObjectControlEntities for role
                objObjectControlEntity = New clsObjectControlEntity(Main.GetConfigSVDConnectionString)
                objFilter = objObjectControlEntity.GetNewFilter
                objFilter.AddExpression(Nothing, New FENVELIN.CDataEntityProperty("RoleId"), New FENVELIN.CDEExprOperator(FENVELIN.CDEExprOperator.Types.EqualsTo), CInt(roleId))
                Dim lstCollection As ArrayList = objObjectControlEntity.GetListOf(objFilter)
                Dim objectControlEntity As clsObjectControlEntity
                For Each objectControlEntity In lstCollection
                    objectControlEntity.DeleteCurrent()
                Next
                objFilter = Nothing
                lstRoleAssignCollection = Nothing
                objObjectControlEntity = Nothing

                ' RemoveByKey finds the node by the role ID key set when the role was added.
                Me.treeRoles.Nodes.RemoveByKey(roleId)
                Me.LoadReportList()
                Me.LoadReportListState(False, True)
            Catch ex As Exception
                Me.AppErrorHandler(ex.Message)
            End Try
        Finally
            objRole = Nothing
        End Try
        Me.Cursor = Cursors.Default
        Return StrInput
    End Function
    ''' <summary>
    ''' Reads the ID at the selected index before deleting. In DCS mode the SaaS rows are removed
    ''' first, while the user's ID is still readable. After the user is deleted, its tenant link and
    ''' role assignments go, the same index is removed from all three lists, and the select-all box
    ''' is recalculated for the selected role.
    ''' </summary>
    Private Function DeleteUser() As String
        Dim StrInput As String = ""
        Dim objUser As clsUser
        Dim Index As Integer = Me.lstUsers.SelectedIndex
        Dim UserId As String
        StrInput = Me.lstUsers.SelectedItem.ToString
        UserId = CType(Me.gArrUserIds.Item(Index), String)

        Try
            objUser = New clsUser(Main.GetConfigSVDConnectionString)
            objUser.GetByID(CType(UserId, Long))
            'Delete SAAS User entries 

            If IsDCSStartMode() Then
                Me.DeleteSAASUserEntriesForAccessor(objUser.ID)
            End If

            objUser.DeleteCurrent()


            If Main.gStrTenantCode <> "" Then
                Dim objData As FENVELIN.CData = New FENVELIN.CData(Main.GetConfigSVDConnectionString)
                Dim strSQL As String = "DELETE FROM tenant_accesors WHERE accesor_id = " & UserId & " AND tenant_id IN (SELECT id FROM tenant WHERE code = '" & Main.gStrTenantCode.Replace("'", "''") & "')"
                objData.ExecuteScalar(strSQL)
            End If
            Dim objRoleAssign As clsRoleAssign
            Dim objRoleAssignCollection As ArrayList

            objRoleAssign = New clsRoleAssign(Main.GetConfigSVDConnectionString)
            ' All role assignments are loaded and filtered here in memory by AccesorId, unlike the
            ' filtered query DeleteRole uses.
            objRoleAssignCollection = objRoleAssign.GetListOf
            Dim objItem As clsRoleAssign
            For Each objItem In objRoleAssignCollection
                If objItem.AccesorId = UserId Then
                    objItem.DeleteCurrent()
                End If
            Next
            ' Removing the same index from all three lists keeps them aligned for later lookups.
            Me.gArrUserIds.RemoveAt(Index)
            Me.gArrUserAssignIds.RemoveAt(Index)
            Me.lstUsers.Items.RemoveAt(Index)
            ' Counts the assignments for the role currently selected in treeRoles. If the count
            ' equals the number of remaining users, the select-all box is checked with the first
            ' caption. For example, 3 assignments and 3 users give checked; 2 and 3 give unchecked
            ' with the second caption.
            Dim intCount As Integer = 0
            objRoleAssignCollection = objRoleAssign.GetListOf
            Dim objRcd As clsRoleAssign
            For Each objRcd In objRoleAssignCollection
                If objRcd.RoleId = Me.treeRoles.SelectedNode.Name Then
                    intCount += 1
                End If
            Next

            ' Tag is set to CONST_AppDriven only while the code changes chkAllUsers, and it is
            ' cleared right afterwards.
            Me.lstUsers.Tag = CONST_AppDriven
            Me.chkAllUsers.Checked = IIf(intCount = Me.lstUsers.Items.Count, True, False)
            Me.chkAllUsers.Text = IIf(intCount = Me.lstUsers.Items.Count, _
                My.Resources.SELECT_ALL_CHECKBOX_CAPTION1, _
                My.Resources.SELECT_ALL_CHECKBOX_CAPTION2)


            Me.lstUsers.Tag = ""
            objRoleAssignCollection = Nothing
            objRoleAssign = Nothing

        Catch ex As Exception
            Me.AppErrorHandler(ex.Message)

        Finally
            objUser = Nothing
        End Try
        Return StrInput
    End Function
    ''' <summary>
    ''' Gets or creates two definitions, each with Restrictive 1: one for the report (object type 6,
    ''' function 10107) and one for its container. Each call appends exactly one ID to each of the
    ''' two ID lists, whether the definition was found or created, so both lists grow in step. When
    ''' several definitions match, the first is used.
    ''' </summary>
    Private Sub EnsureObjectControlDefinitions(ByVal ReportId As Integer, ByVal ReportName As String, ByVal ContainerId As Integer)
        Dim objOCDFilter As FENVELIN.CDataEntityFilter
        Dim objOCDCollection As ArrayList
        Dim objOCD As clsObjectControlDefinition

        ' -- First Create Acl objects for reports --
        objOCD = New clsObjectControlDefinition(Main.GetConfigSVDConnectionString)
        objOCDFilter = objOCD.GetNewFilter
        objOCDFilter.AddExpression(Nothing, New FENVELIN.CDataEntityProperty("ObjectId"), New FENVELIN.CDEExprOperator(FENVELIN.CDEExprOperator.Types.EqualsTo), ReportId)
        objOCDFilter.AddExpression(New FENVELIN.CDEExprJoiner(FENVELIN.CDEExprJoiner.Types.And), _
            New FENVELIN.CDataEntityProperty("ObjectTypeId"), _
            New FENVELIN.CDEExprOperator(FENVELIN.CDEExprOperator.Types.EqualsTo), 6)
        objOCDFilter.AddExpression(New FENVELIN.CDEExprJoiner(FENVELIN.CDEExprJoiner.Types.And), _
            New FENVELIN.CDataEntityProperty("FunctionId"), _
            New FENVELIN.CDEExprOperator(FENVELIN.CDEExprOperator.Types.EqualsTo), 10107)
        objOCDCollection = objOCD.GetListOf(objOCDFilter)
        If objOCDCollection.Count = 0 Then
            ' Strings.Left caps the name at 255 characters. A long report name is cut off, and the
            ' closing "] - Use" is then lost.
            objOCD.Name = Strings.Left("Report - [" & ReportName & "] - Use", 255)
            objOCD.ObjectId = ReportId
            objOCD.ObjectTypeId = 6
            objOCD.FunctionId = 10107
            objOCD.Restrictive = 1
            objOCD.Save()
            Me.gArrReportControlDefinitionIds.Add(objOCD.ID)
        Else
            Me.gArrReportControlDefinitionIds.Add(CType(objOCDCollection.Item(0), clsObjectControlDefinition).ID)
        End If

        ' -- Create Acl nodes for controlling Access to ContainerID --
        objOCD = New clsObjectControlDefinition(Main.GetConfigSVDConnectionString) ' Type 3: ContainerEntity, Function 10301: UI_ContainerObectView )
        ' The container lookup starts from a fresh instance rather than the one that may hold the
        ' just-saved report definition.
        objOCDFilter = objOCD.GetNewFilter
        objOCDFilter.AddExpression(Nothing, New FENVELIN.CDataEntityProperty("ObjectId"), New FENVELIN.CDEExprOperator(FENVELIN.CDEExprOperator.Types.EqualsTo), ContainerId)
        objOCDFilter.AddExpression(New FENVELIN.CDEExprJoiner(FENVELIN.CDEExprJoiner.Types.And), _
            New FENVELIN.CDataEntityProperty("ObjectTypeId"), _
            New FENVELIN.CDEExprOperator(FENVELIN.CDEExprOperator.Types.EqualsTo), 3)
        objOCDFilter.AddExpression(New FENVELIN.CDEExprJoiner(FENVELIN.CDEExprJoiner.Types.And), _
            New FENVELIN.CDataEntityProperty("FunctionId"), _
            New FENVELIN.CDEExprOperator(FENVELIN.CDEExprOperator.Types.EqualsTo), 10301)
        objOCDCollection = objOCD.GetListOf(objOCDFilter)
        If objOCDCollection.Count = 0 Then
            objOCD.Name = Strings.Left("Container ID [" & ContainerId & "] - Use in Report", 255)
            objOCD.ObjectId = ContainerId
            objOCD.ObjectTypeId = 3
            objOCD.FunctionId = 10301
            objOCD.Restrictive = 1
            objOCD.Save()
            Me.gArrReportContainerControlDefinitionIds.Add(objOCD.ID)
        Else
            Me.gArrReportContainerControlDefinitionIds.Add(CType(objOCDCollection.Item(0), clsObjectControlDefinition).ID)
        End If

        objOCDCollection = Nothing
        objOCDFilter = Nothing
        objOCD = Nothing

    End Sub

    ''' <summary>
    ''' Loads the "groups" table from GetSolutionTypes and all roles once. For each group it gets or
    ''' creates a folder definition, then makes sure every role has an entity tied to it. With 4
    ''' groups and 3 roles, this makes 4 definition lookups and 12 entity lookups, and creates at
    ''' most 12 entities.
    ''' </summary>
    Private Sub EnsureFolderObjectControlDefinitionsAndEntities()

        ' Create ACLs for every Folder
        Dim objGroupndx As Integer
        Dim objOCDFilter As FENVELIN.CDataEntityFilter
        Dim intOCDCreateBaseOn As Integer
        Dim strOCDCreateBaseOn As String
        Dim strOCDCreateText As String
        Dim objRoleCollection As ArrayList
        Dim objRole As clsRole
        Dim objOCDColl As ArrayList
        Dim objOCDCreate As clsObjectControlDefinition
        Dim intOCDCreate As Integer
        Dim objOCECreate As clsObjectControlEntity
        Dim objOCECollectionCreate As ArrayList
        Dim intTypeCreate As Integer
        Dim intFunctionCreate As Integer
        Dim intRestrictiveCreate As Integer

        Dim objSAASManager As New GARMEFEN.CSAASManager
        Dim DsGroups As DataSet
        Dim dvGroups As DataView
        DsGroups = objSAASManager.GetSolutionTypes
        dvGroups = DsGroups.Tables.Item("groups").DefaultView

        Dim objRoles As New clsRole(Main.GetConfigSVDConnectionString)
        objRoleCollection = objRoles.GetListOf

        For objGroupndx = 0 To dvGroups.Count - 1 Step 1
            ' The group's ID becomes the definition's ObjectId, and its Name goes into the
            ' descriptive text.
            intOCDCreateBaseOn = dvGroups(objGroupndx).Item("ID")
            strOCDCreateBaseOn = dvGroups(objGroupndx).Item("Name")
            intTypeCreate = 5
            intFunctionCreate = 10201 ' WIZObjectView
            intRestrictiveCreate = 1
            strOCDCreateText = "Folder Id [" & intOCDCreateBaseOn & "] - [" & strOCDCreateBaseOn & "] : Allow All"

            objOCDCreate = New clsObjectControlDefinition(Main.GetConfigSVDConnectionString)
            objOCDFilter = objOCDCreate.GetNewFilter
            objOCDFilter.AddExpression(Nothing, New FENVELIN.CDataEntityProperty("ObjectId"), New FENVELIN.CDEExprOperator(FENVELIN.CDEExprOperator.Types.EqualsTo), intOCDCreateBaseOn)
            objOCDFilter.AddExpression(New FENVELIN.CDEExprJoiner(FENVELIN.CDEExprJoiner.Types.And), _
                New FENVELIN.CDataEntityProperty("ObjectTypeId"), _
                New FENVELIN.CDEExprOperator(FENVELIN.CDEExprOperator.Types.EqualsTo), intTypeCreate)
            objOCDFilter.AddExpression(New FENVELIN.CDEExprJoiner(FENVELIN.CDEExprJoiner.Types.And), _
                New FENVELIN.CDataEntityProperty("FunctionId"), _
                New FENVELIN.CDEExprOperator(FENVELIN.CDEExprOperator.Types.EqualsTo), intFunctionCreate)
            objOCDFilter.AddExpression(New FENVELIN.CDEExprJoiner(FENVELIN.CDEExprJoiner.Types.And), _
                New FENVELIN.CDataEntityProperty("Restrictive"), _
                New FENVELIN.CDEExprOperator(FENVELIN.CDEExprOperator.Types.EqualsTo), intRestrictiveCreate)
            objOCDColl = objOCDCreate.GetListOf(objOCDFilter)
            ' With exactly one match, or with several, the first match's ID is used. A new
            ' definition is saved only when none exists.
            If objOCDColl.Count = 1 Then
                intOCDCreate = CType(objOCDColl.Item(0), clsObjectControlDefinition).ID
            ElseIf objOCDColl.Count < 1 Then
                objOCDCreate.Name = strOCDCreateText
                objOCDCreate.ObjectId = intOCDCreateBaseOn
                objOCDCreate.ObjectTypeId = intTypeCreate
                objOCDCreate.FunctionId = intFunctionCreate
                objOCDCreate.Restrictive = intRestrictiveCreate
                objOCDCreate.Save()
                intOCDCreate = objOCDCreate.ID
            Else
                intOCDCreate = CType(objOCDColl.Item(0), clsObjectControlDefinition).ID
            End If

            objOCDFilter = Nothing
            objOCDColl = Nothing
            objOCDCreate = Nothing

            ' For each role, an entity is looked up by AclId and RoleId and created only if
            ' missing, so repeated runs add no duplicates. Its name copies the definition text.
            For Each objRole In objRoleCollection
                objOCECreate = New clsObjectControlEntity(Main.GetConfigSVDConnectionString)
                objOCDFilter = objOCECreate.GetNewFilter
                objOCDFilter.AddExpression(Nothing, New FENVELIN.CDataEntityProperty("AclId"), New FENVELIN.CDEExprOperator(FENVELIN.CDEExprOperator.Types.EqualsTo), intOCDCreate)
                objOCDFilter.AddExpression(New FENVELIN.CDEExprJoiner(FENVELIN.CDEExprJoiner.Types.And), _
                    New FENVELIN.CDataEntityProperty("RoleId"), _
                    New FENVELIN.CDEExprOperator(FENVELIN.CDEExprOperator.Types.EqualsTo), objRole.ID)
                objOCECollectionCreate = objOCECreate.GetListOf(objOCDFilter)
                If objOCECollectionCreate.Count < 1 Then
                    objOCECreate.AclId = intOCDCreate
                    objOCECreate.RoleId = objRole.ID
                    objOCECreate.Name = strOCDCreateText
                    objOCECreate.Save()
                End If
                objOCECollectionCreate = Nothing
                objOCDFilter = Nothing
            Next
            objOCECreate = Nothing
        Next
        objRoleCollection = Nothing
        objRoles = Nothing
        dvGroups = Nothing
        DsGroups = Nothing
        objSAASManager = Nothing

    End Sub

End Class
