' Runs queued shell commands one at a time through a ucProcessController. AddProcess queues an
' item under a GUID key and enables a 200 ms timer. On each tick Run starts the oldest pending
' item once the controller is no longer busy. Start and end events are paired with items through
' oQueueItem and oLastQueItem, and the ended events carry the exit code held in
' LastProcessExitCode. When the queue and the controller are both idle, the timer stops and
' reports the last end. ClearQueue drops pending items and terminates the running one.
Imports System.Windows.Forms
Imports System.Environment
Imports Microsoft.Win32.SafeHandles
Imports System.Runtime.InteropServices


Public Class ALProcessQueue
    Implements IDisposable

    ''' <summary>
    ''' Holds pending items in order, 1-based, keyed by GUID. It is Nothing until the first
    ''' AddProcess and again after ClearQueue.
    ''' </summary>
    Private mclnShells As Collection
    Private mlngSharedGUISpaceHandle As Long

    ''' <summary>
    ''' This is a Windows Forms timer, so Tick runs on the UI thread's message loop.
    ''' </summary>
    Private WithEvents timCheck As New Timer
    Private mobjProcessCntrl As ucProcessController



    Public Event Activated()
    Public Event DeActivated()
    Public Event ProcessStarted(ByVal Name As String, ByVal Key As String)
    Public Event ProcessEnded(ByVal Name As String, ByVal Key As String, ByVal ExitCode As Long)
    Public Event ProcessAdded(ByVal Name As String, ByVal Key As String)


    Private Class CProcessQueueItem
        Public KeyValue As String
        Public NameValue As String
        Public ShellCommand As String
        Public Arguments As String
        Public Failed As Boolean
        Public Sub New(ByVal KeyVal As String, _
                        ByVal NameVal As String, _
                        ByVal ShellStr As String, _
                        ByVal Args As String)
            KeyValue = KeyVal
            NameValue = NameVal
            ShellCommand = ShellStr
            Arguments = Args
        End Sub
    End Class


    Public Sub AddProcess(ByVal Name As String, ByVal ShellStr As String, ByVal Args As String)
        Dim objQueueItem As CProcessQueueItem

        ProcessFailed = False

        ' A new GUID per item keeps keys unique even when names repeat, so Collection.Add never
        ' meets a duplicate key here.
        objQueueItem = New CProcessQueueItem(System.Guid.NewGuid.ToString, Name, ShellStr, Args)
        If mclnShells Is Nothing Then
            mclnShells = New Collection
        End If

        mclnShells.Add(objQueueItem, objQueueItem.KeyValue)
        RaiseEvent ProcessAdded(objQueueItem.NameValue, objQueueItem.KeyValue)
        ' Enabling the timer is what drives Run. Activated is raised on every add, even if the
        ' queue is already active.
        timCheck.Enabled = True
        RaiseEvent Activated()

    End Sub

    Public ReadOnly Property SharedGUISpaceHandle() As Long
        Get
            SharedGUISpaceHandle = mobjProcessCntrl.SharedGUISpaceHandle
        End Get
    End Property

    Public Sub New()
        mobjProcessCntrl = New ucProcessController
        mobjProcessCntrl.Visible = True
        mobjProcessCntrl.Dock = DockStyle.Fill
        timCheck.Interval = 200
    End Sub

    Public ReadOnly Property ProcessController() As ucProcessController
        Get
            ProcessController = mobjProcessCntrl
        End Get
    End Property

    ''' <summary>
    ''' Holds the item started most recently. oLastQueItem keeps the one before it, so its
    ''' ProcessEnded can be raised later.
    ''' </summary>
    Private oQueueItem As CProcessQueueItem
    Private oLastQueItem As CProcessQueueItem

    Private mstrCompletedEventRaised As String = ""
    Private mblnTerminating As Boolean

    Public Sub Run()
        ' The timer calls Run only while mclnShells holds items.
        If mclnShells.Count > 0 Then
            If mobjProcessCntrl Is Nothing Then mobjProcessCntrl = New ucProcessController

            ' Only one process runs at a time. While the controller is busy, Run does nothing and
            ' the next tick retries.
            If mobjProcessCntrl.Busy = False Then

                If Not oQueueItem Is Nothing Then
                    oLastQueItem = oQueueItem
                End If

                Try
                    Try
                        ' Index 1 is the oldest remaining item, so items run first in, first out.
                        oQueueItem = mclnShells.Item(1)
                    Catch ex As Exception
                        RaiseEvent ProcessEnded(oLastQueItem.NameValue, oLastQueItem.KeyValue, mlngLasteExitCode)
                        Exit Sub
                    End Try


                    ' ClearQueue sets this flag, and the check stops a start that is already
                    ' underway.
                    If mblnTerminating Then Exit Sub

                    mobjProcessCntrl.LaunchCommand = oQueueItem.ShellCommand
                    mobjProcessCntrl.Arguments = oQueueItem.Arguments


                    ' The item is removed before Start, so it is not picked up again on a later
                    ' tick, even if Start throws.
                    mclnShells.Remove(1)

                    mobjProcessCntrl.Start()

                    ' The previous item's ProcessEnded is raised once the next one starts (or, for the
                    ' last item, when the queue goes idle), using the exit code held at that moment.
                    If Not oLastQueItem Is Nothing Then
                        If oLastQueItem.KeyValue <> oQueueItem.KeyValue Then
                            RaiseEvent ProcessEnded(oLastQueItem.NameValue, oLastQueItem.KeyValue, mlngLasteExitCode)
                        End If
                    End If

                    ' The reset happens after the previous item's end event has used the old code.
                    ' Callers supply the new code through LastProcessExitCode.
                    LastProcessExitCode = 0

                    ProcessFailed = False

                    RaiseEvent ProcessStarted(oQueueItem.NameValue, oQueueItem.KeyValue)
                Catch ex As Exception
                    Throw ex
                End Try

            End If
        End If
    End Sub

    Private Sub timCheck_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timCheck.Tick
        Dim blnActive As Boolean

        If Not mblnTerminating Then
            If Not mclnShells Is Nothing Then
                If mclnShells.Count > 0 Then
                    blnActive = True
                End If
            End If
        End If

        ' Run is called only while items are waiting and the queue is not being cleared.
        If blnActive Then
            Me.Run()
        Else
            ' Busy also counts the running controller, so the timer keeps ticking until the last
            ' process finishes.
            If Not Me.Busy Then
                timCheck.Enabled = False
                If Not oQueueItem Is Nothing Then
                    ' Reports the end of the final item. Clearing both item references afterwards
                    ' keeps the end event from being raised twice.
                    RaiseEvent ProcessEnded(oQueueItem.NameValue, oQueueItem.KeyValue, mlngLasteExitCode)
                    oQueueItem = Nothing
                    oLastQueItem = Nothing
                End If
                RaiseEvent DeActivated()
            End If

            If Not mobjProcessCntrl Is Nothing Then
                If Not mobjProcessCntrl.Busy Then
                    ' The controller is cleared on every idle tick that finds it not busy.
                    mobjProcessCntrl.Clear()
                End If
            End If
        End If

    End Sub

    Public ReadOnly Property Busy() As Boolean
        Get
            ' A cleared or never-used queue reports False, even if the controller is still busy.
            If mclnShells Is Nothing Then
                Return False
            ElseIf mclnShells.Count > 0 Then
                Return True
            ElseIf Not mobjProcessCntrl Is Nothing Then
                If mobjProcessCntrl.Busy Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End Get
    End Property

    Private mblnProcessFailed As Boolean
    Public Property ProcessFailed() As Boolean
        Get
            ProcessFailed = mblnProcessFailed
        End Get
        Set(ByVal value As Boolean)
            mblnProcessFailed = value
        End Set
    End Property

    Private mlngLasteExitCode As Long
    Public Property LastProcessExitCode() As Long
        Get
            LastProcessExitCode = mlngLasteExitCode
        End Get
        Set(ByVal value As Long)
            mlngLasteExitCode = value
        End Set
    End Property

    Public Sub ClearQueue()
        ' Setting the flag first makes any tick or Run that follows exit before it launches
        ' anything. The flag is reset at the end so later AddProcess calls work again. No
        ' ProcessEnded is raised here.
        mblnTerminating = True
        timCheck.Enabled = False
        mclnShells = Nothing

        If Not mobjProcessCntrl Is Nothing Then
            If mobjProcessCntrl.Busy Then
                mobjProcessCntrl.Terminate()
            End If
        End If

        RaiseEvent DeActivated()
        mblnTerminating = False

    End Sub

#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If

            ' ClearQueue runs whether or not disposing is True, and disposedValue stops it from
            ' running twice.
            ClearQueue()
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
