' Event handlers for the role-management form. They let the user add, delete and rename roles and
' users, assign users and reports to the selected role through check lists, turn the security
' module on or off, and switch its security model. The private SQL routines seed restrictive
' folder ACL rows for every group and then grant each role an ACE for every such ACL. Several
' handlers change check states themselves, so they set a control's Tag to CONST_AppDriven first
' and the matching change handler returns without acting. TimerMain waits for the loading thread
' and then selects the first role, which fires treeRoles_AfterSelect and loads both lists.
Option Explicit On
Imports FENVELIN

Partial Public Class FmMain
    Inherits System.Windows.Forms.Form

#Region "CONTROLS ###############################################################"

#End Region

#Region "CONSTANTS ##############################################################"

    ''' <summary>
    ''' Put in a control's Tag while code, not the user, is changing check states. The
    ''' CheckedChanged, ItemCheck and CheckStateChanged handlers test for it and skip their save and
    ''' output steps, so a programmatic change is not saved again and does not set off another
    ''' handler.
    ''' </summary>
    Private Const CONST_AppDriven As String = "APP_DRIVEN"

#End Region

#Region "PRIVATE VARIABLEs #######################################################"

    ' loading panel and progress variable vars

    ' help tooltip shown by lblHelp_Click
    Private mObjHelpTip As ToolTip

#End Region

#Region "Form Load Event Codes -- PRIVATE FUNCS/SUBS ###########################"

    ''' <summary>
    ''' Adds one Allow All folder ACL row (object type 5, function 10201, restrictive 1) for each
    ''' row in [groups] that lacks one. The LEFT JOIN with the acl.id IS NULL filter keeps only
    ''' groups without an ACL matching on all four columns, so running it again adds rows only for
    ''' new groups. SQLLoadRoleACE reads these rows, so it must run after this to cover the new
    ''' groups.
    ''' </summary>
    Private Sub SQLLoadFolderACLs()

        Dim objCData As CData

        objCData = New CData(GetConfigSVDConnectionString)
        ' =========================================================================
        ' Folders --- 10,201 Allow All ------------------------------------------
        ' =========================================================================
        Dim StrSQL As String

        ' The name column is built in one of two SQL dialects, chosen by IsSageAccBI(): '+'
        ' concatenation in one, CONCAT() in the other. For group 12 named Sales, the CONCAT branch
        ' gives "Folder Id [12] - [Sales]  : Allow All".
        StrSQL = "INSERT INTO acl ( name,object_id, object_type_id, function_id, restrictive)" & _
                 "SELECT " & _
                 IIf(IsSageAccBI(), _
                        "'Folder Id ' + '[' & new_entries.id & '] - ['  + new_entries.name + ']  : Allow All'  AS name, ", _
                        "CONCAT('Folder Id [', new_entries.id, '] - [', new_entries.name, ']  : Allow All') AS name, ") & _
                 "new_entries.id as object_id, " & _
                 "new_entries.object_type_id, " & _
                 "new_entries.function_id, " & _
                 "new_entries.restrictive " & _
                 "FROM " & _
                 "( " & _
                 "SELECT " & _
                 "gr.name, " & _
                 "gr.id ," & _
                 "5 AS object_type_id, " & _
                 "10201 AS function_id, " & _
                 "1 AS restrictive " & _
                 "FROM [groups] as gr) AS new_entries " & _
                 "LEFT JOIN acl " & _
                 "ON acl.object_id = new_entries.id " & _
                 "AND acl.object_type_id = new_entries.object_type_id " & _
                 "AND acl.function_id = new_entries.function_id " & _
                 "AND acl.restrictive = new_entries.restrictive " & _
                 "WHERE(acl.id Is NULL) "

        Dim e As Object
        e = objCData.ExecuteScalar(StrSQL)

    End Sub

    ''' <summary>
    ''' Loads every role through clsRole.GetListOf and calls SQLLoadRoleACE once per role, so each
    ''' role gets an ACE for each restrictive folder ACL that exists at that moment.
    ''' </summary>
    Private Sub SQLLoadRoleEntities()

        ' =========================================================================
        ' Load Roles --- Insert Allow Data for folder  ------------------------------------------
        ' =========================================================================
        Dim alRole As ArrayList
        Dim Role As clsRole
        Dim objRoleData As clsRole

        Role = New clsRole(GetConfigSVDConnectionString)
        alRole = Role.GetListOf()

        For Each objRoleData In CType(alRole, ArrayList)

            ' The role ID is converted with CInt because SQLLoadRoleACE takes an Integer, which it
            ' puts straight into its SQL text.
            SQLLoadRoleACE(CInt(objRoleData.ID))

        Next

        ' dispose objects
        alRole = Nothing
        Role = Nothing

    End Sub

    ''' <summary>
    ''' Inserts an ACE for this role for each folder ACL (object_type_id 5, restrictive 1) that the
    ''' role has no ACE for yet. The subquery keeps only this role's ACEs, and the null role_id test
    ''' keeps the ACLs with no match. Example: ACLs 7 and 8 exist and role 3 already has an ACE for
    ''' 7, so only (name of 8, 8, 3) is inserted. The ACE takes its name from the ACL row.
    ''' </summary>
    Private Sub SQLLoadRoleACE(ByVal RoleId As Integer)

        Dim objCData As CData

        ' =========================================================================
        ' Folders --- 10,201 Allow All ------------------------------------------
        ' =========================================================================
        Dim StrSQL As String

        ' we are only using restrictive security model for folders

        StrSQL = "INSERT INTO ace ( name, acl_id, role_id ) " & _
                 "SELECT " & _
                 "acl.name, acl.id, " & RoleId & " FROM acl " & _
                 "left join (SELECT * FROM ace WHERE ace.role_id = " & RoleId & ") AS conrol_entries " & _
                 "ON acl.id = conrol_entries.acl_id  " & _
                 "where object_type_id = 5 and restrictive = 1 AND conrol_entries.role_id is null"

        objCData = New CData(GetConfigSVDConnectionString)
        Dim e As Object = objCData.ExecuteScalar(StrSQL)

    End Sub

#End Region

#Region "Main Form Code - Roles -- PRIVATE FUNCS/SUBS ###########################"

    ''' <summary>
    ''' Logs the result of AddRole. Once the tree holds a node, it enables the user and report lists
    ''' and their controls, which btnDeleteRole_Click disables when the last role is removed.
    ''' </summary>
    Private Sub btnAddRole_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddRole.Click

        Try
            ToOutput(My.Resources.ROLE, AddRole(), My.Resources.ADDED, "")

            If treeRoles.Nodes.Count > 0 Then
                lstUsers.Enabled = True
                lstReports.Enabled = True
                btnManageUsers.Enabled = True
                chkAllUsers.Enabled = True
                chkAllReports.Enabled = True
            End If
        Catch ex As Exception
            AppErrorHandler(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Locks the role tree and tabs while the question boxes are open, deletes the selected role if
    ''' the user confirms, and then sets the controls to match the selection that remains.
    ''' </summary>
    Private Sub btnDeleteRole_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteRole.Click

        Dim bStart As Boolean = True

        Try

            btnDeleteRole.Enabled = False
            treeRoles.Enabled = False
            boxRoles.Enabled = False
            ToggleTabContainerEnabled(False)

            ' Checked users mean the role still has assignments. When IsSageAccBI() is true the
            ' user must remove them first and the delete is blocked. Otherwise the message only
            ' warns that the assignments will be lost, and the delete goes on.
            If lstUsers.CheckedItems.Count > 0 Then

                MessageBox.Show(My.Resources.USERS_ASSIGNED_TO_ROLE & ControlChars.NewLine & _
                                IIf(IsSageAccBI, My.Resources.REMOVE_USERS_BEFORE_DELETING, My.Resources.ROLE_ASSIGNMENTS_WILL_BE_LOST), _
                                 My.Resources.DELETE_ROLE_HEADER, _
                                 MessageBoxButtons.OK, _
                                 MessageBoxIcon.Information)

                If IsSageAccBI() Then bStart = False

            End If

            If bStart Then

                ' Button2 makes No the default, so pressing Enter does not delete the role.
                If MessageBox.Show(My.Resources.DELETE_ROLE, _
                                   My.Resources.DELETE_ROLE_HEADER, _
                                   MessageBoxButtons.YesNo, _
                                   MessageBoxIcon.Question, _
                                   MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then

                    If Not IsNothing(treeRoles.SelectedNode) Then
                        ToOutput(My.Resources.ROLE, DeleteRole(), My.Resources.DELETED, "")
                    End If

                End If

            End If

            ' The "ADMIN" tag, set by treeRoles_AfterSelect for the admin role node, keeps the
            ' delete button off for that role.
            If btnDeleteRole.Tag <> "ADMIN" Then
                btnDeleteRole.Enabled = True
            End If

            Dim curSelectedString As String = ""

            ' If the current selection is nothing is because the role is deleted
            If treeRoles.SelectedNode IsNot Nothing Then
                curSelectedString = treeRoles.SelectedNode.Text
            End If

            ' A role named by IsAccpacRole cannot be deleted under IsSageAccBI(), so the button is
            ' switched off again after being re-enabled above.
            If IsSageAccBI() And IsAccpacRole(curSelectedString) Then
                btnDeleteRole.Enabled = False
            End If

            ToggleTabContainerEnabled(True)
            treeRoles.Enabled = True
            boxRoles.Enabled = True

            ' If the last role is delete we should add a node, disable the disabled the user and reports combos and buttons
            If treeRoles.Nodes.Count = 0 Then

                ' The placeholder node stands for "no roles". treeRoles_AfterSelect checks for
                ' this text and does nothing, and the assignment controls stay off until
                ' btnAddRole_Click enables them.
                treeRoles.Nodes.Add(CONST_AddRoleContinueMessage)
                btnManageUsers.Enabled = False
                chkAllUsers.Enabled = False
                chkAllReports.Enabled = False
                btnDeleteRole.Enabled = False
                lstReports.Enabled = False
                lstUsers.Enabled = False

            End If

        Catch ex As Exception
            ' Unlocks the tree and tabs again so an error does not leave the form unusable.
            ToggleTabContainerEnabled(True)
            treeRoles.Enabled = True
            boxRoles.Enabled = True
            AppErrorHandler(ex.Message)
        End Try

    End Sub

#End Region

#Region "Main Form Code - User List -- PRIVATE FUNCS/SUBS #######################"

    Private Sub btnAddUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddUser.Click
        ToOutput(My.Resources.USER, AddUser(), My.Resources.ADDED, "")
    End Sub

    ''' <summary>
    ''' Disables the tree and tabs while the confirmation is open and deletes the selected user only
    ''' if Yes is chosen. The same controls are re-enabled on both the normal path and the error
    ''' path.
    ''' </summary>
    Private Sub btnDeleteUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteUser.Click

        Try
            btnDeleteUser.Enabled = False
            treeRoles.Enabled = False
            boxRoles.Enabled = False
            ToggleTabContainerEnabled(False)

            If Not IsNothing(lstUsers.SelectedItem) Then
                If MessageBox.Show(My.Resources.DELETE_USER, My.Resources.DELETE_USER_HEADER, _
                                   MessageBoxButtons.YesNo, _
                                   MessageBoxIcon.Question, _
                                   MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then

                    ToOutput(My.Resources.USER, DeleteUser(), My.Resources.DELETED, "")

                End If
            End If

            btnDeleteUser.Enabled = True
            treeRoles.Enabled = True
            boxRoles.Enabled = True
            ToggleTabContainerEnabled(True)

        Catch ex As Exception
            btnDeleteUser.Enabled = True
            treeRoles.Enabled = True
            boxRoles.Enabled = True
            ToggleTabContainerEnabled(True)
            AppErrorHandler(ex.Message)
        End Try

    End Sub

    Private Sub btnRenameUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRenameUser.Click
        ToOutput(My.Resources.USER, RenameUser(), My.Resources.RENAMED, "")
    End Sub

#End Region

#Region "Main Form Code - User Role Assignments -- PRIVATE FUNCS/SUBS ###########"

    ''' <summary>
    ''' Select-all for users. Checking it checks every user through LoadUserListState, and
    ''' unchecking it clears all checks. It does nothing when lstUsers_ItemCheck set the box itself,
    ''' which it signals through lstUsers.Tag.
    ''' </summary>
    Private Sub chkAllUsers_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllUsers.CheckedChanged
        Try
            Cursor = Cursors.WaitCursor
            chkAllUsers.Enabled = False
            lstUsers.Enabled = False

            If Not lstUsers.Tag = CONST_AppDriven Then
                If chkAllUsers.Checked Then
                    ' While this tag is set, the ItemCheck events raised by the bulk check still
                    ' save each user but do not recompute this box's state and caption.
                    chkAllUsers.Tag = CONST_AppDriven
                    LoadUserListState(True, False)
                    chkAllUsers.Tag = ""
                Else
                    ClearCheckedItems(lstUsers)
                End If
                ' Selects the first user so the list has a current item after the bulk change. An
                ' empty list is skipped because SelectedIndex = 0 would fail.
                If lstUsers.Items.Count > 0 Then lstUsers.SelectedIndex = 0
            End If


            chkAllUsers.Enabled = True
            lstUsers.Enabled = True
            Cursor = Cursors.Default
        Catch ex As Exception
            ' Clears the tag so a failure inside LoadUserListState does not leave later ItemCheck
            ' events skipping the select-all update.
            chkAllUsers.Tag = ""
            chkAllUsers.Enabled = True
            lstUsers.Enabled = True
            Cursor = Cursors.Default
            AppErrorHandler(ex.Message)
        End Try
    End Sub

#End Region

#Region "Main Form Code - User Role Reports -- PRIVATE FUNCS/SUBS ###########"

    ''' <summary>
    ''' Select-all for reports, working like chkAllUsers_CheckedChanged. The sort group boxes are
    ''' also locked during the bulk change, and the Finally block restores every control on both the
    ''' normal and the error path.
    ''' </summary>
    Private Sub chkAllReports_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllReports.CheckedChanged
        Try
            Cursor = Cursors.WaitCursor
            chkAllReports.Enabled = False
            lstReports.Enabled = False
            gbSortBy.Enabled = False
            gbSortByOrder.Enabled = False

            If Not lstReports.Tag = CONST_AppDriven Then
                If chkAllReports.Checked Then
                    chkAllReports.Tag = CONST_AppDriven
                    LoadReportListState(True, False)
                    chkAllReports.Tag = ""
                Else
                    ClearCheckedItems(lstReports)
                End If
                If lstReports.Items.Count > 0 Then lstReports.SelectedIndex = 0
            End If
        Catch ex As Exception
            AppErrorHandler(ex.Message)
        Finally
            chkAllReports.Enabled = True
            lstReports.Enabled = True
            gbSortBy.Enabled = True
            gbSortByOrder.Enabled = True
            Cursor = Cursors.Default

        End Try

    End Sub

#End Region

#Region "Change Password -- PRIVATE FUNCS/SUBS ###########################"

    Private Sub lblChangePassword_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblChangePassword.LinkClicked
        ' ChangeUserPassword's return value is put into the completion message shown in the
        ' output.
        ToOutput(String.Format(My.Resources.USER_PASSWORD_CHANGE_COMPLETE, ChangeUserPassword()))
    End Sub

#End Region

#Region "Main Form Code - List and Tree Events -- PRIVATE FUNCS/SUBS ############"

    ''' <summary>
    ''' Saves one user-to-role assignment change and logs it, then keeps chkAllUsers in step with
    ''' the list. It skips everything when lstUsers.Tag is CONST_AppDriven.
    ''' </summary>
    Private Sub lstUsers_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstUsers.ItemCheck
        Try
            If Not lstUsers.Tag = CONST_AppDriven Then

                ' Under IsSageAccBI() the admin user cannot be removed from or added to the
                ' administrators role. Setting NewValue back to CurrentValue cancels the change
                ' before anything is saved.
                If IsSageAccBI() AndAlso IsAdminRoleAndUser(e.Index) Then
                    e.NewValue = e.CurrentValue
                    Exit Sub
                End If

                ' CBool maps CheckState.Unchecked (0) to False and both Checked (1) and
                ' Indeterminate (2) to True.
                SaveUserListChange(e.Index, CBool(e.NewValue))

                Select Case e.NewValue
                    Case CheckState.Checked
                        ToOutput(String.Format(My.Resources.ADD_USER_TO_ROLE_COMPLETE, lstUsers.Items(e.Index).ToString(), treeRoles.SelectedNode.Text))
                        If chkAllUsers.Tag <> CONST_AppDriven Then
                            lstUsers.Tag = CONST_AppDriven
                            ' ItemCheck fires before the new state is applied, so CheckedItems
                            ' does not yet count this item, hence the + 1. With 4 users and 3
                            ' already checked, checking the last gives 3 + 1 = 4, and select-all
                            ' turns on. The lstUsers tag stops chkAllUsers_CheckedChanged from
                            ' checking every user again.
                            chkAllUsers.Checked = IIf(lstUsers.CheckedItems.Count + 1 = lstUsers.Items.Count, True, False)
                            chkAllUsers.Text = IIf(lstUsers.CheckedItems.Count + 1 = lstUsers.Items.Count, My.Resources.SELECT_ALL_CHECKBOX_CAPTION1, My.Resources.SELECT_ALL_CHECKBOX_CAPTION2)
                            lstUsers.Tag = ""
                        End If
                    Case CheckState.Unchecked
                        ToOutput(String.Format(My.Resources.REMOVE_USER_FROM_ROLE_COMPLETE, lstUsers.Items(e.Index).ToString(), treeRoles.SelectedNode.Text))
                        ' Removing any one user means the list is no longer fully checked. The tag
                        ' stops chkAllUsers_CheckedChanged from clearing every other check when
                        ' the box is unchecked here.
                        lstUsers.Tag = CONST_AppDriven
                        chkAllUsers.Checked = False
                        chkAllUsers.Text = "Select All"
                        lstUsers.Tag = ""
                End Select

            End If
        Catch ex As Exception
            AppErrorHandler(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' True only for the user "admin" in the role "administrators". LCase makes both comparisons
    ''' ignore case. It reads treeRoles.SelectedNode, so a role must be selected.
    ''' </summary>
    Private Function IsAdminRoleAndUser(ByVal index As Object) As Boolean
        If LCase(treeRoles.SelectedNode.Text) = "administrators" And LCase(lstUsers.Items(index)) = "admin" Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Report version of lstUsers_ItemCheck, with the same + 1 count and tag rules but no locked
    ''' pair. It shows a wait cursor while the change is saved, and the Finally block restores the
    ''' cursor.
    ''' </summary>
    Private Sub lstReports_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstReports.ItemCheck
        Try
            If Not lstReports.Tag = CONST_AppDriven Then

                Cursor = Cursors.WaitCursor
                SaveReportListChange(e.Index, CBool(e.NewValue))

                Select Case e.NewValue
                    Case CheckState.Checked
                        ToOutput(String.Format(My.Resources.ADD_REPORT_TO_ROLE_COMPLETE, lstReports.Items(e.Index).ToString(), treeRoles.SelectedNode.Text))
                        If chkAllReports.Tag <> CONST_AppDriven Then
                            lstReports.Tag = CONST_AppDriven
                            chkAllReports.Checked = IIf(lstReports.CheckedItems.Count + 1 = lstReports.Items.Count, True, False)
                            chkAllReports.Text = IIf(lstReports.CheckedItems.Count + 1 = lstReports.Items.Count, My.Resources.SELECT_ALL_CHECKBOX_CAPTION1, My.Resources.SELECT_ALL_CHECKBOX_CAPTION2)
                            lstReports.Tag = ""
                        End If
                    Case CheckState.Unchecked
                        ToOutput(String.Format(My.Resources.REMOVE_REPORT_FROM_ROLE_COMPLETE, lstReports.Items(e.Index).ToString(), treeRoles.SelectedNode.Text))
                        lstReports.Tag = CONST_AppDriven
                        chkAllReports.Checked = False
                        chkAllReports.Text = My.Resources.SELECT_ALL_CHECKBOX_CAPTION2
                        lstReports.Tag = ""
                End Select

            End If
        Catch ex As Exception
            AppErrorHandler(ex.Message)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Turns on label editing only for this edit. treeRoles_AfterLabelEdit turns it off again, so
    ''' role names can only be edited from this menu item. treeRoles_MouseClick makes the
    ''' right-clicked node the SelectedNode first.
    ''' </summary>
    Private Sub ToolStripMenuItemRoles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemRoles.Click
        treeRoles.LabelEdit = True
        treeRoles.SelectedNode.BeginEdit()
    End Sub

    Private Sub treeRoles_BeforeLabelEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles treeRoles.BeforeLabelEdit
        ' Under IsSageAccBI(), roles named by IsAccpacRole cannot be renamed, so the edit is
        ' cancelled before it starts.
        If IsSageAccBI() And IsAccpacRole(treeRoles.SelectedNode.Text) Then
            MessageBox.Show(My.Resources.CANNOT_EDIT_SYS_ROLE, My.Resources.EDIT_ROLE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.CancelEdit = True
        End If
    End Sub

    ''' <summary>
    ''' Checks the new role name, saves it to the role whose ID is stored in the node's Name, and
    ''' always turns label editing off again.
    ''' </summary>
    Private Sub treeRoles_AfterLabelEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles treeRoles.AfterLabelEdit
        Try
            ' e.Label is Nothing when the text was not changed, and VB treats Nothing as equal to
            ' "", so both an unchanged and an emptied label fall through to the cancel branch.
            If e.Label <> "" Then

                ' Renaming a role to a name IsAccpacRole accepts is rejected without any message.
                If IsSageAccBI() And IsAccpacRole(e.Label) Then
                    e.CancelEdit = True
                    treeRoles.LabelEdit = False
                    Exit Sub
                End If

                If e.Label.Length > 50 Then
                    e.CancelEdit = True
                    treeRoles.LabelEdit = False
                    MessageBox.Show(My.Resources.INVALID_ROLE_NAME_TOO_LONG, My.Resources.EDIT_ROLE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

                ' A name IsHiddenRole accepts is also refused without a message. Otherwise the
                ' role is loaded by ID, renamed and saved.
                If Not IsHiddenRole(e.Label) Then
                    Dim objRole As clsRole = New clsRole(GetConfigSVDConnectionString)
                    objRole.GetByID(CLng(e.Node.Name))
                    objRole.Name = e.Label
                    objRole.Save()
                    objRole = Nothing
                Else
                    e.CancelEdit = True
                End If

            Else
                e.CancelEdit = True
            End If

            treeRoles.LabelEdit = False
        Catch ex As Exception
            ' Cancelling the edit on failure puts the old text back on the node, so the tree does
            ' not show a name that was never saved.
            e.CancelEdit = True
            treeRoles.LabelEdit = False
            AppErrorHandler(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets up the form for the selected role, then reloads its user and report assignments.
    ''' </summary>
    Private Sub treeRoles_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeRoles.AfterSelect

        Cursor = Cursors.WaitCursor

        Try
            ' The only node is the "no roles" placeholder added by btnDeleteRole_Click, so there
            ' is nothing to load.
            If treeRoles.Nodes.Count = 1 AndAlso Not IsNothing(treeRoles.Nodes(0).Text) AndAlso treeRoles.Nodes(0).Text = CONST_AddRoleContinueMessage Then
                Cursor = Cursors.Default
                Exit Sub
            End If

            Dim strNodeTag As String = CStr(e.Node.Tag)

            ' The admin role cannot be deleted and has no reports tab.
            If strNodeTag = "ADMIN" Then
                btnDeleteRole.Tag = "ADMIN"
                btnDeleteRole.Enabled = False
                TabControlMain.TabPages.Remove(tabReports)
            Else
                btnDeleteRole.Tag = ""
                btnDeleteRole.Enabled = True
                ' The tab control has one tab only when the reports tab was removed for the admin
                ' role, so the tab is added back only then and never twice.
                If TabControlMain.TabCount = 1 Then
                    TabControlMain.TabPages.Add(tabReports)
                End If
            End If

            If IsSageAccBI() And IsAccpacRole(treeRoles.SelectedNode.Text) Then
                btnDeleteRole.Enabled = False
            End If

            ' Both reload calls pass (False, True), the reverse of the (True, False) the
            ' select-all handlers pass when checking every item.
            LoadUserListState(False, True)
            LoadReportListState(False, True)
        Catch ex As Exception
            AppErrorHandler(ex.Message)
        End Try

        treeRoles.Focus()
        Cursor = Cursors.Default

    End Sub

    Private Sub treeRoles_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles treeRoles.MouseClick
        ' A right-click only selects the node under the pointer, so the context-menu rename in
        ' ToolStripMenuItemRoles_Click works on that node. A click on empty space leaves the
        ' selection as it was.
        If e.Button = MouseButtons.Right Then
            Dim objNode As TreeNode
            objNode = treeRoles.GetNodeAt(New Point(e.X, e.Y))
            If Not IsNothing(objNode) Then
                treeRoles.SelectedNode = objNode
            End If
        End If
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Close()
    End Sub

    Private Sub btnManageUsers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnManageUsers.Click
        ' Hides panelAdvancedHider.
        panelAdvancedHider.Visible = False
    End Sub

    Private Sub lblHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblHelp.Click
        ' Disposing the earlier tooltip stops each click from leaving another live ToolTip behind.
        If mObjHelpTip IsNot Nothing Then mObjHelpTip.Dispose()
        Dim objHelpTip As New ToolTip
        mObjHelpTip = objHelpTip
        objHelpTip.AutoPopDelay = 15000
        objHelpTip.InitialDelay = 250
        objHelpTip.IsBalloon = False
        objHelpTip.ReshowDelay = 100
        objHelpTip.ShowAlways = True
        objHelpTip.ToolTipIcon = ToolTipIcon.Info
        objHelpTip.ToolTipTitle = My.Resources.LBLHELPHEADING
        objHelpTip.UseAnimation = True
        objHelpTip.UseFading = True
        ' The resource text marks line breaks with the literal characters "\n\l", which are
        ' replaced by real newlines. The tip appears 20 pixels below the label's top-left corner
        ' and stays for 4000 ms.
        objHelpTip.Show(My.Resources.LBLHELP.Replace("\n\l", ControlChars.NewLine), lblHelp, 0, 20, 4000)
    End Sub

#End Region

#Region "Security Settings -- PRIVATE FUNCS/SUBS ################################"

    ''' <summary>
    ''' Saves the on/off state of the security module and logs it. It then enables or disables the
    ''' password controls, unless the box was changed by code, which sets the Tag to
    ''' CONST_AppDriven.
    ''' </summary>
    Private Sub chkSecurityOn_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSecurityOn.CheckStateChanged
        Try
            If chkSecurityOn.Tag <> CONST_AppDriven Then

                Dim intCheckState As Integer = chkSecurityOn.CheckState
                ' CBool turns an Indeterminate state (2) into True, but the Select Case below
                ' handles only Checked and Unchecked.
                SetSecurityOn(CBool(intCheckState))

                Select Case intCheckState
                    Case CheckState.Checked
                        ToOutput("", My.Resources.SECURITY_MODULE_ENABLED)
                        ' Marks the module as enabled with no password set yet. Turning it off
                        ' clears the flag.
                        gBlnSecurityEnabledPasswordNotSet = True

                        ' Under IsBICore, the text "pswd" is cleared from the password box so the
                        ' user types a new password.
                        If IsBICore() And txtPassword.Text = "pswd" Then
                            txtPassword.Text = ""
                            txtPassword.Tag = ""
                        End If

                        ' The password controls and the reminder tip are shown only outside
                        ' IsSageAccBI() and when the logon bypass flag is not "1". The tip appears
                        ' just inside the right edge of the password box, below it, for 3000 ms.
                        If Not IsSageAccBI() And Not (gStrByPassLogonFlag = "1") Then
                            lblPassword.Enabled = True
                            txtPassword.Enabled = True
                            btnSetPassword.Enabled = True
                            tipPassword.Show(My.Resources.SET_PASSWORD_REMINDER, Me, txtPassword.Left + txtPassword.Width - 5, txtPassword.Top + txtPassword.Height, 3000)
                            txtPassword.Focus()
                        End If

                    Case CheckState.Unchecked
                        ToOutput("", My.Resources.SECURITY_MODULE_DISABLED)
                        gBlnSecurityEnabledPasswordNotSet = False

                        If Not IsSageAccBI() Then
                            lblPassword.Enabled = False
                            txtPassword.Enabled = False
                            btnSetPassword.Enabled = False
                        End If
                End Select

            End If
        Catch ex As Exception
            AppErrorHandler(ex.Message)
        End Try
    End Sub

    Private Sub chkSecurityParadigm_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSecurityParadigm.CheckStateChanged
        Try
            If chkSecurityParadigm.Tag <> CONST_AppDriven Then
                Dim intCheckState As Integer = chkSecurityParadigm.CheckState
                ' Checked selects eWebReportingSecurity. Any other state, Indeterminate included,
                ' selects eAdvancedSecurity.
                SetSecurityParadigm(IIf(intCheckState = CheckState.Checked, eSecurityModel.eWebReportingSecurity, eSecurityModel.eAdvancedSecurity))
                ToOutput("", My.Resources.SECURITY_PARADIGM_CHANGE_COMPLETE)
            End If
        Catch ex As Exception
            AppErrorHandler(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Polls until the loading thread reports it is done, then stops the timer and hides the
    ''' loading panel. Selecting the first role fires treeRoles_AfterSelect, which fills the user
    ''' and report lists.
    ''' </summary>
    Private Sub TimerMain_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerMain.Tick
        If gBlnLoadingThreadComplete Then
            TimerMain.Enabled = False
            gFmLoadingPanel.Hide()
            MinimizeBox = True
            If treeRoles.Nodes.Count > 0 Then
                treeRoles.SelectedNode = treeRoles.Nodes(0)
            End If
            treeRoles.Focus()
        End If
    End Sub

#End Region

End Class
