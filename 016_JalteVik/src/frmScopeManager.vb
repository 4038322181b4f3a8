''' <summary>
''' Hosts the ucJalteVik control in a window, sets captions from My.Resources and wires the File and
''' Help menus. The constructor needs gstrConn to be filled already by ParseCommandLine. When
''' gstrConn is empty or any setup step throws, the error is shown and the process ends before the
''' window appears. Help and About find their targets relative to the executable's folder.
''' GetCoreBAseFolder goes one directory up, and the IsSageAccBI56, IsSageAccBI55 and IsBICore
''' probes look for executables there, which also decides whether the Help menu is shown.
''' </summary>
Public Class frmScopeManager

    Private WithEvents mucScopeManager As ucJalteVik

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Try
            If String.IsNullOrEmpty(gstrConn) Then
                Throw New Exception(My.Resources.NO_PARAMETERS)
            End If

            'Set up the form according to the user's language.
            With Me
                .Text = My.Resources.FORM_CAPTION
                .btnClose.Text = My.Resources.BTNCLOSE
                .CloseToolStripMenuItem.Text = My.Resources.FILE_CLOSE
                .FileToolStripMenuItem.Text = My.Resources.FILE_MENU_TEXT
                .HelpToolStripMenuItem.Text = My.Resources.HELP_MENU_TEXT
                .ContentsToolStripMenuItem.Text = My.Resources.HELP_CONTENTS
                .AboutToolStripMenuItem.Text = My.Resources.HELP_ABOUT
            End With

            'Set up the main panel and populate accordingly.
            mucScopeManager = New ucJalteVik
            With mucScopeManager
                .Visible = True
                .Dock = DockStyle.Fill
            End With
            panelMain.Controls.Add(mucScopeManager)
            ' SelectFirstObjecT runs only after the control sits docked in panelMain; anything it
            ' throws lands in the Catch below and ends the application.
            mucScopeManager.SelectFirstObjecT()

            ' When BICORE.exe is present in the core base folder, the whole Help menu is hidden,
            ' so neither Contents nor About can be reached in that setup.
            If IsBICore() Then
                HelpToolStripMenuItem.Visible = False
            End If

        Catch ex As Exception
            ' Any failure in construction, including the missing-parameter check, is reported
            ' first; Application.Exit and End then stop the process so the half-built form never
            ' runs.
            HandleError(ex)
            Application.Exit()
            End
        End Try
    End Sub

    Private Sub frmScopeManager_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' gblnLoaded is a module-wide flag that becomes True only when the window's Load event
        ' fires, which requires the constructor to have succeeded.
        gblnLoaded = True
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub ContentsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContentsToolStripMenuItem.Click
        Dim strAppPath As String

        ' Walks two levels up from the executable folder: C:\A\B\bin\ loses its trailing separator
        ' to give C:\A\B\bin, then becomes C:\A\B, then C:\A, so the help file is looked for at
        ' C:\A\Help\BX56Aeng.chm.
        strAppPath = AppDomain.CurrentDomain.BaseDirectory
        strAppPath = strAppPath.Substring(0, Len(strAppPath) - 1)
        strAppPath = strAppPath.Substring(0, strAppPath.LastIndexOf(IO.Path.DirectorySeparatorChar))
        strAppPath = strAppPath.Substring(0, strAppPath.LastIndexOf(IO.Path.DirectorySeparatorChar))
        Dim fileToTest As String = strAppPath + "\Help\BX56Aeng.chm"
        ' Opens the help file with whatever program the shell associates with it; a missing file
        ' gives a warning dialog rather than an error.
        If System.IO.File.Exists(fileToTest) Then
            System.Diagnostics.Process.Start(fileToTest)
        Else
            MessageBox.Show(My.Resources.HELP_FILE_NOT_FOUND, My.Resources.GENERAL_MESSAGE_HEADER, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click

        Dim obj As Object = Nothing
        Try
            ' The probes are tested in a fixed order, so if several executables exist the 56 one
            ' wins, then 55, then BICORE; with none present the click does nothing. The COM calls
            ' are late-bound on Object and resolve ShowAboutEvdavia at run time.
            If IsSageAccBI56() Then
                obj = CreateObject("SageAccBI56.Application")
                obj.ShowAboutEvdavia()
            ElseIf IsSageAccBI55() Then
                obj = CreateObject("SageAccBI55.Application")
                obj.ShowAboutEvdavia()
            ElseIf IsBICore() Then
                System.Diagnostics.Process.Start(Me.GetCoreBAseFolder() & "\BICORE.EXE", "ABOUT")
            End If
        Catch ex As Exception
            AppErrorHandler(ex.Message)
        Finally
            ' The Finally block releases the COM object on every path; obj stays Nothing in the
            ' BICORE branch and when nothing matches, and ReleaseCOMObject skips Nothing.
            ReleaseCOMObject(obj)
            GC.Collect()
            GC.Collect()
        End Try

    End Sub

    Private Function IsSageAccBI56() As Boolean
        Dim strAppPath As String = Me.GetCoreBAseFolder()
        Dim fileToTest As String = strAppPath + "\SageAccBI56.exe"
        Return System.IO.File.Exists(fileToTest)
    End Function
    Private Function IsSageAccBI55() As Boolean
        Dim strAppPath As String = Me.GetCoreBAseFolder()
        Dim fileToTest As String = strAppPath + "\SageAccBI55.exe"
        Return System.IO.File.Exists(fileToTest)
    End Function

    Private Function IsBICore() As Boolean
        Dim strAppPath As String = Me.GetCoreBAseFolder()
        Dim fileToTest As String = strAppPath + "\BICORE.exe"
        Return System.IO.File.Exists(fileToTest)
    End Function

    ''' <summary>
    ''' Returns the parent of the executable's folder with no trailing separator, so C:\A\B\bin\
    ''' gives C:\A\B; the probes append a backslash and a file name to it.
    ''' </summary>
    Private Function GetCoreBAseFolder() As String
        Dim strAppPath As String

        strAppPath = AppDomain.CurrentDomain.BaseDirectory
        strAppPath = strAppPath.Substring(0, Len(strAppPath) - 1)
        strAppPath = strAppPath.Substring(0, strAppPath.LastIndexOf(IO.Path.DirectorySeparatorChar))
        Return strAppPath
    End Function

    ''' <summary>
    ''' objCOM is passed ByRef so that the caller's own variable is set to Nothing after release.
    ''' </summary>
    Public Sub ReleaseCOMObject(ByRef objCOM As Object)
        If Not objCOM Is Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(objCOM)
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objCOM)
            objCOM = Nothing
            GC.Collect()
        End If
    End Sub

    Private Sub AppErrorHandler(ByVal Message As String)
        MessageBox.Show(Message, My.Resources.GENERAL_MESSAGE_HEADER, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

End Class
