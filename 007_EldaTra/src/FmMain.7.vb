' Handles part of the main form: setting a shared password, opening the help file and the about
' screen, and searching and sorting the user and report lists. To set a password, the text box
' value is confirmed through a second prompt and then written to configuration record 1 through
' clsMaster. Pressing Enter in txtSearch runs SearchReportList on the list of the current tab, and
' the search wraps to the top once. The sort radio buttons only reload the list when their Tag is
' "X". CheckedChanged applies the choice to the globals and reloads, while Click stores it in
' My.Settings.
Imports GarvoFen
Imports System.Security.Cryptography
Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports IXTABEX.ALGUIFunctions
Partial Public Class FmMain
    Inherits System.Windows.Forms.Form

#Region "Code for Threading"

    Public Enum eSecurityModel
        eAdvancedSecurity
        eUserLevelSecurity
        eWebReportingSecurity
    End Enum

    ''' <summary>
    ''' Names which property or action a SetCallback call applies to the control; value and value2
    ''' carry the data for that choice.
    ''' </summary>
    Public Enum PropertyTypes
        Text
        AddTreeNode
        AddListItem
        ClearList
        Enabled
        CheckboxTag
        CheckboxChecked
        Visible
        HideForm
        MinimizeBox
        TextboxTag
        Cursor
        AddTreeNodeAdmin
        InsertPriorityTreeNode
    End Enum

    ' The values the report sort settings store (ReportSortField, ReportSortDesc): 0 is the first.
    Public Enum eReportSortFields
        eID
        eName
    End Enum

    Public Enum eReportSortOrder
        eAscending
        eDescending
    End Enum

    'setCallback() - sets properties of the form that can only be manipulated from the main thread
    Public Delegate Sub SetCallback(ByRef control As Control, ByVal propertyName As PropertyTypes, ByVal value As Object, ByVal value2 As Object)

#End Region

#Region "Sage Database Security Configuration"

#Region "Variables"

#End Region

#Region "Event Handlers"

#Region "Set Password"

    ''' <summary>
    ''' Enter in txtPassword also calls this handler, so both paths run the same checks and save.
    ''' </summary>
    Private Sub btnSetPassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetPassword.Click
        Try
            Dim strPassword As String
            Dim strConfirmation As String

            strPassword = txtPassword.Text

            If strPassword = "" Then
                MessageBox.Show(My.Resources.PASSWORD_CANNOT_BE_BLANK, My.Resources.GENERAL_ERROR_HEADER, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            Else

                ' The password is only stored when this second entry matches the text box exactly;
                ' otherwise the user is told they differ and nothing changes.
                strConfirmation = ALInputBox(My.Resources.CONFIRM_PASSWORD, "", True, False, True, False)

                If strConfirmation = strPassword Then
                    ' This is assigned before the record is read, so the global holds the new
                    ' value even if GetByID(1) fails and nothing is saved.
                    gStrPassword = strPassword

                    Dim objShareConfig As clsMaster

                    Try
                        objShareConfig = New clsMaster(GetConfigSVDConnectionString())

                        ' Only the configuration record with ID 1 is updated; when it cannot be
                        ' loaded, no save, output line or message happens.
                        If objShareConfig.GetByID(1) Then

                            objShareConfig.Password = strPassword
                            ' The Tag keeps the last saved password alongside the visible text.
                            txtPassword.Tag = strPassword

                            objShareConfig.Save()

                            ToOutput("", My.Resources.PASSWORD_CHANGE_COMPLETE)
                            ' Clears the flag that marks security as enabled without a password,
                            ' now that one is stored.
                            gBlnSecurityEnabledPasswordNotSet = False
                            MessageBox.Show(My.Resources.PASSWORD_SET_SUCCESSFULLY, My.Resources.GENERAL_ERROR_HEADER, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If

                    Catch ex As Exception
                        ' Rethrowing passes the error to the outer Catch, which reports it through
                        ' AppErrorHandler.
                        Throw ex
                    Finally
                        objShareConfig = Nothing
                    End Try

                Else
                    MessageBox.Show(My.Resources.PASSWORDS_DO_NOT_MATCH, My.Resources.GENERAL_ERROR_HEADER, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If

        Catch ex As Exception
            AppErrorHandler(ex.Message)
        End Try
    End Sub

    Private Sub txtPassword_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassword.Click
        txtPassword.SelectAll()
    End Sub

    Private Sub txtPassword_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassword.GotFocus
        txtPassword.SelectAll()
    End Sub

    Private Sub txtPassword_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPassword.KeyPress
        ' Chr(13) is the Enter key.
        If e.KeyChar = Chr(13) Then
            btnSetPassword_Click(txtPassword, New EventArgs)
        End If
    End Sub

#End Region

#Region "Show Help"

    Private Sub OpenHelpFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenHelpFileToolStripMenuItem.Click
        'Show the compiled HTML help (.chm) file

        Dim strHelpFilePath As String = System.AppDomain.CurrentDomain.BaseDirectory

        ' BaseDirectory ends with a separator, which is removed first so that LastIndexOf finds
        ' the folder separators. For example, "C:\App\Bin\Debug\" becomes "C:\App\Bin\Debug", then
        ' "C:\App\Bin", then "C:\App".
        strHelpFilePath = strHelpFilePath.Substring(0, Len(strHelpFilePath) - 1)
        strHelpFilePath = strHelpFilePath.Substring(0, strHelpFilePath.LastIndexOf(IO.Path.DirectorySeparatorChar))
        strHelpFilePath = strHelpFilePath.Substring(0, strHelpFilePath.LastIndexOf(IO.Path.DirectorySeparatorChar))

        Dim strHelpFile As String

        ' The help file name depends on which application IsSageAccBI55 reports. It is looked for
        ' in a Help folder two levels above the executable's folder.
        If IsSageAccBI55() Then
            strHelpFile = strHelpFilePath & "\Help\BX55Aeng.chm"
        Else
            strHelpFile = strHelpFilePath & "\Help\BX56Aeng.chm"
        End If

        If System.IO.File.Exists(strHelpFile) Then
            ' Starting a .chm path opens it with whatever program the system associates with that
            ' file type.
            Diagnostics.Process.Start(strHelpFile)
        Else
            MessageBox.Show(My.Resources.HELP_FILE_NOT_FOUND & " (" & strHelpFile & ")", My.Resources.GENERAL_ERROR_HEADER, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
    End Sub

#End Region

#Region "Show About"

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        Dim ObjAccVA As Object = Nothing

        Try
            If IsSageAccBI55() Then
                ' The object is created late bound by ProgID, so a missing registration fails here
                ' and is reported through AppErrorHandler.
                ObjAccVA = CreateObject("SageAccBI55.Application")
            Else
                ObjAccVA = CreateObject("SageAccBI56.Application")
            End If

            ObjAccVA.ShowAboutEvdavia()

            Exit Sub
        Catch ex As Exception
            AppErrorHandler(ex.Message)
        Finally
            ' Finally also runs after the Exit Sub above, so the COM object is always released and
            ' a collection forced.
            ReleaseCOMObject(ObjAccVA)
            GC.Collect()
        End Try
    End Sub

#End Region

#End Region

#End Region

#Region "User and Report Searching"

#Region "Variables"

#End Region

#Region "Event Handlers"

    Private Sub txtSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.Click
        ' While the gray placeholder caption is showing, clicking leaves it unselected; GotFocus
        ' clears it instead.
        If txtSearch.Text <> My.Resources.SEARCH_TEXTBOX_CAPTION Then
            txtSearch.SelectAll()
        End If
    End Sub

    Private Sub txtSearch_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.GotFocus
        txtSearch.ForeColor = System.Drawing.Color.Black
        If txtSearch.Text = My.Resources.SEARCH_TEXTBOX_CAPTION Then
            txtSearch.Text = ""
        End If
    End Sub

    Private Sub txtSearch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSearch.KeyPress
        Try
            If e.KeyChar = Chr(13) Then
                Dim strSearchText As String

                strSearchText = txtSearch.Text

                ' An empty box is ignored. The Tag is passed as SearchType, which SearchReportList
                ' only hands on to its own second pass.
                If Not String.IsNullOrEmpty(strSearchText) Then
                    SearchReportList(strSearchText, txtSearch.Tag)
                End If
            End If
        Catch ex As Exception
            AppErrorHandler(ex.Message)
        End Try
    End Sub

#End Region

#Region "Subroutines and Functions"

    ''' <summary>
    ''' Searches the Users list on tab 0 and the Reports list on tab 1, starting just after the
    ''' current selection so that repeated Enter presses step through matches. For example, with
    ''' items "Alpha", "Beta" and "Alphabet", item 0 selected and the term "alp", the search starts
    ''' at 1 and selects 2. The next press starts at 3, finds nothing, resets to 0 and searches
    ''' again from the top, which selects "Alpha".
    ''' </summary>
    Private Function SearchReportList(ByVal SearchTerm As String, ByVal SearchType As String, Optional ByVal SearchAll As Boolean = False) As Integer
        Dim ListBox As ListBox = Nothing
        Select Case TabControlMain.SelectedIndex
            Case 0
                ListBox = lstUsers
            Case 1
                ListBox = lstReports
        End Select

        Dim BlnFound As Boolean = False
        Dim StartIndex As Integer
        If SearchAll Then
            StartIndex = 0
        Else
            ' SelectedIndex is -1 when nothing is selected, so the search then starts at 0.
            StartIndex = ListBox.SelectedIndex + 1
        End If

        For intLoop As Integer = StartIndex To ListBox.Items.Count - 1
            ' Each item is converted to String implicitly, so the lists are expected to hold text
            ' items.
            Dim TextToSearch As String = ListBox.Items(intLoop)

            If TermExistsIn(SearchTerm, TextToSearch) Then
                ListBox.SelectedIndex = intLoop
                BlnFound = True

                Exit For
            End If
        Next

        txtSearch.SelectAll()

        If Not BlnFound Then
            ' The second pass has SearchAll set, so the message is shown at most once and the
            ' recursion stops after one wrap.
            If SearchAll Then
                MessageBox.Show(My.Resources.NO_SEARCH_RESULTS, My.Resources.GENERAL_ERROR_HEADER, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                If ListBox.Items.Count > 0 Then
                    ListBox.SelectedIndex = 0
                End If
                SearchReportList(SearchTerm, SearchType, True) 'search once more from the beginnig of the list
            End If
        End If

    End Function

    ''' <summary>
    ''' Compares both strings in lower case, so matching ignores case. An empty keyword matches any
    ''' text, because Contains returns True for an empty string.
    ''' </summary>
    Private Function TermExistsIn(ByVal SearchKeyword As String, ByVal TextToSearch As String) As Boolean
        'Convert to lower case to avoid case-sensitive searching
        SearchKeyword = LCase(SearchKeyword)
        TextToSearch = LCase(TextToSearch)

        'Simple Search
        If TextToSearch.Contains(SearchKeyword) Then
            Return True
        Else
            Return False
        End If

    End Function

#Region "ListBox Sorting"

    Private Sub lblSearch_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblSearch.MouseDown
        ' Only a mouse press with both Shift and Ctrl held shows this fixed information message.
        If My.Computer.Keyboard.ShiftKeyDown And My.Computer.Keyboard.CtrlKeyDown Then
            MessageBox.Show("Application Powered by Evdavia", My.Resources.GENERAL_ERROR_HEADER, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub txtSearch_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.LostFocus
        ' Restores the gray placeholder when the box is left empty, which is the state
        ' txtSearch_Click and GotFocus test for.
        txtSearch.ForeColor = Drawing.Color.Gray
        If txtSearch.Text = "" Then
            txtSearch.Text = My.Resources.SEARCH_TEXTBOX_CAPTION
        End If
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for both the button being cleared and the one being set, so only the
    ''' checked one stores the field and reloads the list. The wait cursor is reset in Finally even
    ''' when loading fails.
    ''' </summary>
    Private Sub SortReportsbyField(ByRef radioButton As System.Windows.Forms.RadioButton, ByVal Field As String)
        Cursor = Cursors.WaitCursor

        Try
            If radioButton.Checked Then
                gStrReportSortField = Field

                LoadReportList()
                LoadReportListState(False, True)
            End If
        Catch ex As Exception
            AppErrorHandler(ex.Message)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as SortReportsbyField, but it sets the descending flag instead of the sort
    ''' field.
    ''' </summary>
    Private Sub SortReportsOrder(ByRef radioButton As System.Windows.Forms.RadioButton, ByVal Desc As Boolean)
        Cursor = Cursors.WaitCursor

        Try
            If radioButton.Checked Then
                gBlnReportSortDesc = Desc

                LoadReportList()
                LoadReportListState(False, True)
            End If
        Catch ex As Exception
            AppErrorHandler(ex.Message)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub rbSortId_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSortId.CheckedChanged
        ' The Tag gate means Checked changes made while the Tag is not "X" do not reload the list.
        ' "ID" and "NAME" are the values stored in gStrReportSortField.
        If rbSortId.Tag = "X" Then
            SortReportsbyField(rbSortId, "ID")
        End If
    End Sub

    Private Sub rbSortId_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSortId.Click
        ' Click only persists the choice; the reload is done by CheckedChanged. eID is stored as 0
        ' and eName as 1.
        My.Settings.ReportSortField = eReportSortFields.eID
        My.Settings.Save()
    End Sub

    Private Sub rbSortName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSortName.CheckedChanged
        If rbSortName.Tag = "X" Then
            SortReportsbyField(rbSortName, "NAME")
        End If
    End Sub

    Private Sub rbSortName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSortName.Click
        My.Settings.ReportSortField = eReportSortFields.eName
        My.Settings.Save()
    End Sub

    Private Sub rbSortAsc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSortAsc.CheckedChanged
        If rbSortAsc.Tag = "X" Then
            SortReportsOrder(rbSortAsc, False)
        End If
    End Sub

    Private Sub rbSortAsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSortAsc.Click
        ' ReportSortDesc receives eAscending (0) or eDescending (1).
        My.Settings.ReportSortDesc = eReportSortOrder.eAscending
        My.Settings.Save()
    End Sub

    Private Sub rbSortDesc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSortDesc.CheckedChanged
        If rbSortDesc.Tag = "X" Then
            SortReportsOrder(rbSortDesc, True)
        End If
    End Sub

    Private Sub rbSortDesc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSortDesc.Click
        My.Settings.ReportSortDesc = eReportSortOrder.eDescending
        My.Settings.Save()
    End Sub

#End Region

#End Region

#End Region

End Class
