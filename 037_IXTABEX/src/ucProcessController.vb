' Hosts a child process launched from LaunchCommand and Arguments. It shows the process id,
' executable name and exit code in labels, and raises ProcessClosed with the exit code once the
' process ends. Start replaces any earlier process, resets the exit-reported flag and subscribes
' to Exited, which is marshalled to this control's thread. The exit is reported either by that
' event or by Busy when polling finds the process finished, and the shared flag makes whichever
' comes first the only report. Terminate and the terminate button kill a running process, while
' Clear only blanks the display.
Imports System.Windows
Imports System.Diagnostics

Public Class ucProcessController
    Public Event ProcessClosed(ByVal ExitCode As Long)

    Private WithEvents mobjProcess As Process

#Region " Properties "

    Dim mstrLaunchCommand As String
    Dim mstrArguments As String
    Dim mblnTerminateProcessOnClose As Boolean
    Dim mlngProcessExitCode As Long
    Dim mblnExitReported As Boolean

    Dim mblnAllowTerminate As Boolean

    ''' <summary>
    ''' Setting it shows or hides the terminate button, and it restores the left panel to 80 pixels
    ''' or collapses it to zero width.
    ''' </summary>
    Public Property AllowTerminate()
        Get
            AllowTerminate = mblnAllowTerminate
        End Get
        Set(ByVal value)
            mblnAllowTerminate = value
            btnTerminate.Visible = mblnAllowTerminate

            If mblnAllowTerminate Then
                SplitContainer1.Panel1.Show()
                SplitContainer1.SplitterDistance = 80
            Else
                SplitContainer1.Panel1.Hide()
                SplitContainer1.SplitterDistance = 0
            End If
        End Set
    End Property

    Public Property TerminateProcessOnClose() As Boolean
        Get
            TerminateProcessOnClose = mblnTerminateProcessOnClose
        End Get
        Set(ByVal value As Boolean)
            mblnTerminateProcessOnClose = value
        End Set
    End Property

    Public Property LaunchCommand() As String
        Get
            LaunchCommand = mstrLaunchCommand
        End Get
        Set(ByVal Value As String)
            mstrLaunchCommand = Value
        End Set
    End Property

    Public Property Arguments() As String
        Get
            Arguments = mstrArguments
        End Get
        Set(ByVal Value As String)
            mstrArguments = Value
        End Set
    End Property
#End Region

#Region " Functions "

    Public Sub Start()


        ' A null or empty command throws before any process state changes, so the earlier process
        ' and its labels stay as they were.
        If mstrLaunchCommand Is Nothing OrElse mstrLaunchCommand.Length = 0 Then
            Throw New Exception("LaunchCommand has not been set")
        End If

        ' The old process is kept until the new one starts, so if Process.Start throws,
        ' mobjProcess is unchanged. Process.Start can also return Nothing, which the checks below
        ' allow for.
        Dim objPrevious As Process = mobjProcess
        mobjProcess = Process.Start(mstrLaunchCommand, mstrArguments)
        ' The flag is reset after the new process is assigned, and a late Exited from the old
        ' process is turned away by the handler's sender check.
        mblnExitReported = False
        If objPrevious IsNot Nothing Then objPrevious.Dispose()
        ' Exited is marshalled to this control's thread before it updates labels.
        If mobjProcess IsNot Nothing Then
            mobjProcess.SynchronizingObject = Me
            mobjProcess.EnableRaisingEvents = True
        End If
        If Not mobjProcess Is Nothing Then
            ' A process that has already exited leaves the labels untouched here, but its exit is
            ' still reported through Exited or Busy.
            If Not mobjProcess.HasExited Then
                lblProcessID.Text = mobjProcess.Id
                lblEXEName.Text = mobjProcess.ProcessName
                picExecuting.Visible = True
            End If
        End If


    End Sub

    Public ReadOnly Property SharedGUISpaceHandle() As Long
        Get
            ' Returns the right panel's handle so another window can be placed inside it. Reading
            ' it creates the handle if the panel has none yet.
            SharedGUISpaceHandle = SplitContainer1.Panel2.Handle
        End Get
    End Property

#End Region

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        Start()
    End Sub

    Public Property ShowStartButton() As Boolean
        Get
            ShowStartButton = btnStart.Visible
        End Get
        Set(ByVal value As Boolean)
            btnStart.Visible = value
        End Set
    End Property

    ' Optionally allow aspects of the control to be hidden
    Public WriteOnly Property ShowSharedGUISpace() As Boolean
        Set(ByVal value As Boolean)
            ' Passing True does not show a panel that was hidden earlier.
            If Not value Then
                SplitContainer1.Panel2.Hide()
            End If
        End Set
    End Property

    Private Sub SplitContainer1_Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles SplitContainer1.Panel1.Paint

    End Sub

    Private Sub mobjProcess_ErrorDataReceived(ByVal sender As System.Object, ByVal e As System.Diagnostics.DataReceivedEventArgs) Handles mobjProcess.ErrorDataReceived
    End Sub

    ''' <summary>
    ''' This is marshalled to the control's thread through SynchronizingObject, so ProcessClosed
    ''' handlers run there too. Busy reports the exit instead when it sees it first; each exit is
    ''' reported once, and a late one of an earlier process not at all.
    ''' </summary>
    Private Sub mobjProcess_Exited(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mobjProcess.Exited
        If sender IsNot mobjProcess OrElse mblnExitReported Then Exit Sub
        mblnExitReported = True
        ' ExitCode can be read here because the process has ended. It is stored in the field and
        ' also shown in the label.
        mlngProcessExitCode = mobjProcess.ExitCode
        lblExitCode.Text = mlngProcessExitCode
        picExecuting.Visible = False
        RaiseEvent ProcessClosed(mlngProcessExitCode)
    End Sub

    Private Sub ucProcessController_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Releases only the Process object, and the child keeps running if it has not exited.
        If mobjProcess IsNot Nothing Then mobjProcess.Dispose()
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub btnTerminate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTerminate.Click
        If Not mobjProcess Is Nothing Then
            If Not mobjProcess.HasExited Then
                ' Kill does not wait for the process to end, and the exit is then reported through
                ' the Exited handler.
                mobjProcess.Kill()
            End If
        End If

    End Sub

    Public ReadOnly Property Busy() As Boolean
        Get
            If Not mobjProcess Is Nothing Then
                Busy = Not mobjProcess.HasExited
                ' Reading Busy has a side effect. The first read after the process ends reports
                ' the exit on the caller's thread and raises ProcessClosed, and later reads do
                ' nothing because the handler finds the exit already reported.
                If Not Busy Then mobjProcess_Exited(mobjProcess, EventArgs.Empty)
            Else
                Busy = False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Resets only the display, and the process, its exit flag and the last exit code are kept.
    ''' </summary>
    Public Sub Clear()
        lblProcessID.Text = ""
        lblExitCode.Text = ""
        lblEXEName.Text = ""
        picExecuting.Visible = False
    End Sub

    Public Sub Terminate()
        ' Because the check goes through Busy, a process that has already finished gets its exit
        ' reported instead of a Kill call.
        If Busy Then
            mobjProcess.Kill()
        End If
    End Sub
End Class
