' The main security form sets its captions from resources and adjusts its layout to the running
' product mode (BIC, Sage Accpac Intelligence, BICORE or another). It then shows itself with a
' loading panel while a background thread loads roles, users, reports and security settings. That
' worker thread changes controls only through SetProperty, which passes each change to the form's
' thread when needed. Load sets gBlnLoadingThreadComplete to False, starts the thread and enables
' TimerMain, and the thread sets the flag to True when it finishes. On closing, outside Sage mode
' and logon bypass, the form may warn about an unset security password and saves the output box to
' a log file.
Imports System.Threading
Imports System.Globalization
Imports System.Resources

Partial Public Class FmMain
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' FormClosing joins this name to the LocalApplicationData folder path.
    ''' </summary>
    Private Const CONST_LogFileName As String = "EldaTra.log"
    ''' <summary>
    ''' Placeholder text for the single node that RunTimelyTasks adds to treeRoles when loading
    ''' finds no roles.
    ''' </summary>
    Private Const CONST_AddRoleContinueMessage As String = "Add a Role to Continue..."
    'General Global Vars
    Private gStrCompanyName As String = "BIC"
    ''' <summary>
    ''' When True, FormClosing asks whether to go back and set a password before the form may close.
    ''' </summary>
    Private gBlnSecurityEnabledPasswordNotSet As Boolean = False
    'Loading Panel
    Private gFmLoadingPanel As FmLoadingPanel = New FmLoadingPanel()
    'Threads
    'User Arraylists
    Private gArrUserIds As ArrayList = New ArrayList()
    Private gArrUserAssignIds As ArrayList = New ArrayList()
    'Report arraylists
    Private gArrReportIds As ArrayList = New ArrayList()
    Private gArrReportControlDefinitionIds As New ArrayList
    Private gArrReportControlEntityIds As New ArrayList
    Private gArrReportContainerControlDefinitionIds As New ArrayList
    Private gArrReportContainerControlEntityIds As New ArrayList
    'Report Sorting

#Region " Windows Form Designer generated code "
#End Region

    ''' <summary>
    ''' The designer controls must exist before any of the visibility and caption changes below can
    ''' run.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Try
            ' In Sage mode the caption is prefixed with the tenant code. In every other mode the
            ' Help menu is hidden.
            If IsSageAccBI() Then
                Me.Text = gStrTenantCode & " - " & My.Resources.FORM_HEADER_TEXT1
                Me.ExitToolStripMenuItem.Text = My.Resources.CLOSE_BUTTON_CAPTION
            Else
                Me.HelpToolStripMenuItem.Visible = False
            End If
        Catch ex As Exception
            ' A failure here reports the error and ends the process. The End statement stops
            ' execution at once, while Application.Exit alone would let the constructor carry on.
            AppErrorHandler(ex.Message)
            Application.Exit()
            End
        End Try
        Icon = My.Resources.BXSECM
        'check whether change password should be shown
        If My.Settings.ShowChangePassword = False Then
            lblChangePassword.Visible = False
        End If
        ' In BICORE mode Manage Users is hidden whatever the setting says. Delete User is brought
        ' to the front so it draws above any control that overlaps it.
        If IsBICore() Then
            btnManageUsers.Visible = False
            btnDeleteUser.BringToFront()
        Else
            If My.Settings.ShowManagerUsers = False Then
                btnManageUsers.Visible = False
            End If
        End If
        ' The bypass flag is compared as the string "1". When set, all three password controls are
        ' hidden.
        If gStrByPassLogonFlag = "1" Then
            lblPassword.Visible = False
            btnSetPassword.Visible = False
            txtPassword.Visible = False
        End If

    End Sub

#Region "Event Raisers"

    ''' <summary>
    ''' True only when gStrAppCore is exactly "BICORE". The comparison is case-sensitive.
    ''' </summary>
    Private Function IsBICore() As Boolean
        If gStrAppCore = "BICORE" Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub FmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' `And` evaluates both tests. The whole block, log saving included, is skipped in Sage
            ' mode or when logon is bypassed.
            If (Not IsSageAccBI()) And (Not gStrByPassLogonFlag = "1") Then
                'check if security password
                If gBlnSecurityEnabledPasswordNotSet Then
                    ' The resource text holds the literal sequence "\n\l", which is replaced by a
                    ' real line break. Answering Yes cancels the close and puts focus in the
                    ' password box.
                    If MsgBox(My.Resources.SECURITY_ENABLED_PASSWORD_NOT_SET.Replace("\n\l", ControlChars.NewLine), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.SECURITY_ENABLED_PASSWORD_NOT_SET_HEADER) = MsgBoxResult.Yes Then
                        e.Cancel = True
                        txtPassword.Focus()
                        Exit Sub
                    Else
                        ' Answering No lets the close go ahead. If the password box Tag is "pswd"
                        ' in any case, or is empty, security is switched off and the user is told.
                        ' A Tag of Nothing skips this check.
                        If txtPassword.Tag IsNot Nothing Then
                            If txtPassword.Tag.ToLower = "pswd" Or txtPassword.Tag.ToLower = "" Then
                                chkSecurityOn.CheckState = CheckState.Unchecked
                                MsgBox(My.Resources.DEFAULT_PASSWORD_DETECTED_SECURITY_DISABLED, MsgBoxStyle.Exclamation, My.Resources.DEFAULT_PASSWORD_DETECTED_SECURITY_DISABLED_HEADER)
                            End If
                        End If
                    End If
                End If
                'Save Logs
                If Not String.IsNullOrEmpty(rtfOutput.Text) Then
                    ' The log is written as plain text to LocalApplicationData\EldaTra.log and
                    ' replaces any earlier file. An empty output box writes nothing.
                    Dim strSavePath As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\"
                    rtfOutput.SaveFile(strSavePath & CONST_LogFileName, RichTextBoxStreamType.PlainText)
                End If
            End If
        Catch ex As Exception
            ' Errors are only reported. e.Cancel is left unchanged, so the form still closes.
            AppErrorHandler(ex.Message)
        End Try
    End Sub

    Private Sub FmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This first Try swallows every error silently, so a missing resource string never stops
        ' the rest of Load.
        Try
            'assign language specific resources
            With Me
                .FileToolStripMenuItem.Text = My.Resources.FILE_MENU_TEXT
                .ExitToolStripMenuItem.Text = My.Resources.FILE_EXIT
                .HelpToolStripMenuItem.Text = My.Resources.HELP_MENU_TEXT
                .OpenHelpFileToolStripMenuItem.Text = My.Resources.HELP_CONTENTS
                .AboutToolStripMenuItem.Text = My.Resources.HELP_ABOUT
                .GroupBox1.Text = My.Resources.GROUP_BOX_GENERAL
                .chkSecurityOn.Text = My.Resources.CHKSECURITYON
                .chkSecurityParadigm.Text = My.Resources.CHKSECURITYPARADIGM
                .lblPassword.Text = My.Resources.LBL_PASSWORD
                .btnSetPassword.Text = My.Resources.BTNSETPASSWORD
                .boxRoles.Text = My.Resources.GROUP_BOX_ROLES
                .btnAddRole.Text = My.Resources.BTNADDROLE
                .btnDeleteRole.Text = My.Resources.BTNDELETEROLE
                .btnDeleteUser.Text = My.Resources.BTNDELETEUSER
                .btnAddUser.Text = My.Resources.BTNADDUSER
                ' Tab pages are looked up by their name key, not their index.
                .TabControlMain.TabPages("tabUsers").Text = My.Resources.TABUSERS
                .TabControlMain.TabPages("tabReports").Text = My.Resources.TABREPORTS
                .chkAllReports.Text = My.Resources.SELECT_ALL_CHECKBOX_CAPTION2
                .lblOCSReports.Text = My.Resources.LBLONECLICKSELECT
                .gbSortBy.Text = My.Resources.GROUP_BOX_SORTBY
                .rbSortId.Text = My.Resources.RBSORTID
                .rbSortName.Text = My.Resources.RBSORTNAME
                .rbSortAsc.Text = My.Resources.RBSORTASC
                .rbSortDesc.Text = My.Resources.RBSORTDESC
                .Text = My.Resources.APPLICATION_HEADING
                .Label1.Text = My.Resources.LBLSEARCH
                .txtSearch.Text = My.Resources.SEARCH_TEXTBOX_CAPTION
                'apply translated tooltips
                tipRoles.ToolTipTitle = My.Resources.LBLHELPHEADING
                tipInfoUsers.ToolTipTitle = My.Resources.TOOLTIP_HEADING_USERS
                tipInfoReports.ToolTipTitle = My.Resources.TOOLTIP_HEADING_REPORTS
                tipInfoGeneral.SetToolTip(txtSearch, My.Resources.SEARCH_TEXTBOX_CAPTION)
                tipInfoGeneral.SetToolTip(treeRoles, My.Resources.TOOLTIP_SELECT_ROLE)
                tipRoles.SetToolTip(lblHelp, My.Resources.LBLHELP.Replace("\n\l", ControlChars.NewLine))
                tipInfoGeneral.SetToolTip(btnAddRole, My.Resources.TOOLTIP_ADD_ROLE)
                tipInfoGeneral.SetToolTip(btnDeleteRole, My.Resources.TOOLTIP_DELETE_ROLE)
                tipInfoUsers.SetToolTip(lstUsers, My.Resources.TOOLTIP_USERS)
                tipInfoReports.SetToolTip(lstReports, My.Resources.TOOLTIP_REPORTS)
                tipInfoGeneral.SetToolTip(btnAddUser, My.Resources.TOOLTIP_ADD_USER)
                tipInfoGeneral.SetToolTip(btnDeleteUser, My.Resources.TOOLTIP_DELETE_USER)
                tipInfoGeneral.SetToolTip(btnRenameUser, My.Resources.TOOLTIP_RENAME_USER)
            End With
        Catch ex As Exception
        End Try
        ' Loading proper starts here. The master password check runs only when logon is not
        ' bypassed.
        Try
            'handle security password
            If Not gStrByPassLogonFlag = "1" Then
                CheckSecurityMasterPassword()
            End If
            'check if tenant created
            CreateTenantRecordIfNotExists()
            'check BIC or Sage Acc BI
            If IsBIC() Then
                ' IsBIC is tested first, so it wins if more than one mode test would be true. In
                ' BIC mode the security checkbox is nudged 6 pixels right and 4 down to fill the
                ' space left by the hidden paradigm checkbox.
                chkSecurityParadigm.Visible = False
                chkSecurityOn.Location = New Drawing.Point(chkSecurityOn.Location.X + 6, chkSecurityOn.Location.Y + 4)
                gStrCompanyName = "BIC"
            ElseIf IsSageAccBI() Then
                btnManageUsers.Visible = False
                ' Sage mode hides the password controls and moves the change-password label to x =
                ' 390.
                lblChangePassword.Left = 390
                lblChangePassword.BringToFront()
                chkSecurityParadigm.Visible = False
                lblPassword.Visible = False
                txtPassword.Visible = False
                btnSetPassword.Visible = False

                ' GroupBox1 shrinks to 65. The roles box grows 15 upward while its bottom edge
                ' stays fixed. For example, Top 100 and Height 200 become Top 85 and Height 215,
                ' still ending at 300.
                Me.GroupBox1.Height = 65
                Me.boxRoles.Height = Me.boxRoles.Height + 15
                Me.boxRoles.Top = Me.boxRoles.Top - 15
                chkSecurityOn.Location = New Drawing.Point(chkSecurityOn.Location.X + 6, chkSecurityOn.Location.Y + 4)
                gStrCompanyName = "Sage Accpac Intelligence"
            ElseIf IsBICore() Then
                ' BICORE uses a single space as the company name shown in output.
                gStrCompanyName = " "
                chkSecurityParadigm.Visible = False
                chkSecurityOn.Location = New Drawing.Point(chkSecurityOn.Location.X + 6, chkSecurityOn.Location.Y + 4)
            Else
                gStrCompanyName = "Evdavia"
            End If
            'remove reports if DCS
            If IsDCSStartMode() Then
                ' DCS start mode removes the second tab page, at index 1, from the tab control.
                TabControlMain.TabPages.Remove(TabControlMain.TabPages(1))
            End If

            'set report sorting
            gStrReportSortField = "ID"
            gBlnReportSortDesc = False
            rbSortAsc.Tag = "X"
            rbSortDesc.Tag = "X"
            rbSortId.Tag = "X"
            rbSortName.Tag = "X"
            ' A setting of 0 selects ID or ascending. Any other value selects name or descending.
            ' Mono's settings provider saves a setting still at its coded default as empty, which counts as
            ' 0; Mono's radio buttons are not checked by Select as .NET's are, so name and descending are checked.
            If Val(My.Settings.ReportSortField) = 0 Then
                rbSortId.Select()
            Else
                rbSortName.Checked = True
            End If
            If Val(My.Settings.ReportSortDesc) = 0 Then
                rbSortAsc.Select()
            Else
                rbSortDesc.Checked = True
            End If
            'show form
            MinimizeBox = False
            ' The form is shown first so that Show(Me) can make the loading panel an owned window
            ' over a visible form.
            Show()
            'enable loading panel
            DockLoadingPanel()
            gFmLoadingPanel.Show(Me)
            'start thread to complete loading
            gBlnLoadingThreadComplete = False
            gThreadLoading = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf RunTimelyTasks))
            ' The worker thread gets the chosen UI culture, so its resource lookups use the same
            ' language as the form.
            If Not String.IsNullOrEmpty(gStrUICulture) Then
                gThreadLoading.CurrentUICulture = New CultureInfo(gStrUICulture)
            End If
            gThreadLoading.Start()
            ' TimerMain runs alongside the worker thread and can watch gBlnLoadingThreadComplete.
            TimerMain.Enabled = True
            panelLoading.Visible = False
            Me.Refresh()

            ' The startup message is written to the output box under the company name chosen
            ' above.
            ToOutput(gStrCompanyName, My.Resources.SECURITY_MANAGER_LOADED)
        Catch ex As Exception
            AppErrorHandler(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Moving the form re-docks the loading panel so it stays over the form.
    ''' </summary>
    Private Sub FmMain_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move
        'refine the location of the loading panel
        DockLoadingPanel()
    End Sub

    ''' <summary>
    ''' tabUsers is refreshed on every paint of the form.
    ''' </summary>
    Private Sub FmMain_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        tabUsers.Refresh()
    End Sub

    Private Sub FmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        'refine the location of the loading panel
        DockLoadingPanel()
    End Sub

    ''' <summary>
    ''' Placement is handed to the loading panel, which is given this form as the one to cover.
    ''' </summary>
    Private Sub DockLoadingPanel()
        gFmLoadingPanel.DockLoadingPanel(CType(Me, System.Windows.Forms.Form))
    End Sub

#End Region

#Region "Thread Processes"

    ''' <summary>
    ''' Runs on gThreadLoading. It loads in a fixed order: roles, users, reports, master settings,
    ''' then the DCS default role.
    ''' </summary>
    Private Sub RunTimelyTasks()
        ToggleWaitCursor(True)
        Try
            'load Roles
            gFmLoadingPanel.ShowMessage(My.Resources.LOADING_ROLES)
            LoadRoleTree()
            'load Users
            gFmLoadingPanel.ShowMessage(My.Resources.LOADING_USERS)
            LoadUserList()
            'load reports
            LoadReportList()
            'load security master settings
            LoadSecurityMasterDetails()
            'load DCS default role for start mode
            If IsDCSStartMode() Then
                'check for default Role Id
                Dim lngDefaultRoleID As Long = GetDefaultDCSRoleID()
                ' -1 means no default DCS role was found, so one is created.
                If lngDefaultRoleID = -1 Then
                    CreateDCSDefaultRole()
                End If
            End If
        Catch ex As Exception
            ' Any loading error is reported and the End statement ends the process. The completion
            ' flag is never set in that case.
            AppErrorHandler(ex.Message)
            End
        End Try
        ' With no roles, the tree gets a placeholder node with key 0. The lists and role-dependent
        ' controls are disabled so nothing can be assigned.
        If treeRoles.Nodes.Count = 0 Then 'if no roles added yet then disable
            SetProperty(treeRoles, PropertyTypes.AddTreeNode, 0, CONST_AddRoleContinueMessage)
            SetProperty(lstUsers, PropertyTypes.Enabled, False)
            SetProperty(lstReports, PropertyTypes.Enabled, False)
            SetProperty(btnManageUsers, PropertyTypes.Enabled, False)
            SetProperty(chkAllUsers, PropertyTypes.Enabled, False)
            SetProperty(chkAllReports, PropertyTypes.Enabled, False)
            SetProperty(btnDeleteRole, PropertyTypes.Enabled, False)
        End If
        ' The flag is set only after all control changes have gone through SetProperty. Each
        ' Invoke call waits for the GUI thread, so those changes have already been applied.
        gBlnLoadingThreadComplete = True
        ToggleWaitCursor(False)
    End Sub

    ''' <summary>
    ''' Sets the form cursor through SetProperty, so it can be called from the worker thread.
    ''' </summary>
    Private Sub ToggleWaitCursor(ByVal value As Boolean)
        If value Then
            SetProperty(Me, PropertyTypes.Cursor, Cursors.WaitCursor)
        Else
            SetProperty(Me, PropertyTypes.Cursor, Cursors.Default)
        End If
    End Sub

    ''' <summary>
    ''' Applies one control change chosen by propertyName. Off the GUI thread, Invoke runs this same
    ''' method again on the form's thread and blocks until it returns. On that second call
    ''' InvokeRequired is False, so the Select branch runs.
    ''' </summary>
    Private Sub SetProperty(ByRef controlObject As System.Windows.Forms.Control, ByVal propertyName As PropertyTypes, Optional ByVal value As Object = Nothing, Optional value2 As Object = Nothing)
        'If the calling thread is different than the GUI thread then use the invoke method on the control to marshal the call. It is similar to sending a message to the form.
        'If the calling thread is the GUI thread you can set the property directly.
        Try
            ' The form that Invoke marshals to answers whether an invoke is needed: under Mono a
            ' control whose window is not made yet needs none, and one made off the GUI thread
            ' always would.
            If Me.InvokeRequired Then
                ' SetCallback must match this method's signature, and the four arguments are
                ' passed in the same order.
                Dim d As New SetCallback(AddressOf SetProperty)
                Me.Invoke(d, New Object() {controlObject, propertyName, value, value2})
            Else
                Select Case propertyName
                    Case PropertyTypes.Text
                        controlObject.Text = value
                    Case PropertyTypes.AddTreeNode
                        ' value becomes the node key and value2 its text.
                        CType(controlObject, System.Windows.Forms.TreeView).Nodes.Add(value, value2)
                    Case PropertyTypes.AddTreeNodeAdmin
                        ' Admin nodes always go to the top of the tree, in dark red, tagged
                        ' "ADMIN".
                        Dim treeNode As TreeNode = CType(controlObject, System.Windows.Forms.TreeView).Nodes.Insert(0, value, value2)
                        treeNode.ForeColor = Color.DarkRed
                        treeNode.Tag = "ADMIN"
                    Case PropertyTypes.InsertPriorityTreeNode
                        ' A priority node goes to index 1, directly after the top node.
                        CType(controlObject, System.Windows.Forms.TreeView).Nodes.Insert(1, value, value2)
                    Case PropertyTypes.AddListItem
                        CType(controlObject, System.Windows.Forms.CheckedListBox).Items.Add(value)
                    Case PropertyTypes.ClearList
                        CType(controlObject, System.Windows.Forms.CheckedListBox).Items.Clear()
                    Case PropertyTypes.Enabled
                        ' value is an Object and is converted to Boolean late-bound, so a
                        ' non-Boolean value may fail here.
                        controlObject.Enabled = value
                    Case PropertyTypes.CheckboxTag
                        CType(controlObject, System.Windows.Forms.CheckBox).Tag = value
                    Case PropertyTypes.CheckboxChecked
                        CType(controlObject, System.Windows.Forms.CheckBox).Checked = value
                    Case PropertyTypes.Visible
                        controlObject.Visible = value
                    Case PropertyTypes.HideForm
                        CType(controlObject, System.Windows.Forms.Form).Hide()
                    Case PropertyTypes.MinimizeBox
                        CType(controlObject, System.Windows.Forms.Form).MinimizeBox = value
                    Case PropertyTypes.TextboxTag
                        CType(controlObject, System.Windows.Forms.TextBox).Tag = value
                    Case PropertyTypes.Cursor
                        CType(controlObject, System.Windows.Forms.Form).Cursor = value
                End Select
            End If
        Catch ex As Exception
            ' Errors, including failed casts for a mismatched control type, are reported and not
            ' rethrown, so the calling thread carries on.
            AppErrorHandler(ex.Message)
        End Try

    End Sub

#End Region

End Class
