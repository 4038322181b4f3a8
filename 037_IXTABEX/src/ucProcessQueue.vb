' A user control that lists a process queue, adding an item per queued process and highlighting
' the one that is running, while hosting the queue's process controller in a collapsible panel.
' Assigning ProcessQueue wires up both the queue's events and its controller's ProcessClosed
' event, so it must come before AllowTerminateSteps is used. On each closed process the exit code
' is stored on the queue. A nonzero code can also clear the queue and raise Terminated, the same
' steps TerminateBatch performs on demand.
Imports IXTABEX.ProcessController
Imports FenveLinLayer
Public Enum DBAddFlagsEnum
    ''' <summary>
    ''' Sits at -1, outside the 0-based range of the real flags.
    ''' </summary>
    eNone = -1
    eType = 0
    ePath = 1
    eFile = 2
    eDSN = 3
    ePVDB = 4
    eSRV = 5
    eOLAPDB = 6
    ePVDBAUTOCREATEPATH = 7
    ' The names that ucDBConnection's add methods use: the same flags, and three more kinds of
    ' typed-in entry.
    eADT_FOLDERPATH = ePath
    eADT_FILENAME = eFile
    ePVDBDSN = eDSN
    ePVDBUSERSPECIFIEDPATH = ePVDB
    ''' <summary>
    ''' Numbering resumes at 8, one past ePVDBAUTOCREATEPATH, so these three kinds collide with no
    ''' earlier value.
    ''' </summary>
    eADT_DRIVEPATH = 8
    eADT_SPECIFIEDPATH = 9
    eADT_NAMEONLY_NETALIAS = 10
End Enum

Public Class ucProcessQueue


#Region " Events "

    Public Event Terminated()

#End Region 'Events

#Region " Propeties "

    Private WithEvents objProcessController As ucProcessController

    Private WithEvents mobjProcessQueue As ALProcessQueue

    Private mblnAllowTerminate As Boolean
    Private mblnClearQueOnErrorredProcess As Boolean

#End Region

#Region " Interface "

    Public Property AllowTerminate()
        Get
            Return mblnAllowTerminate
        End Get
        Set(ByVal value)
            mblnAllowTerminate = value
            ' The terminate button and the second panel of SplitContainer2 are shown or hidden
            ' together.
            btnTerminate.Visible = mblnAllowTerminate
            If mblnAllowTerminate Then
                SplitContainer2.Panel2.Show()
            Else
                SplitContainer2.Panel2.Hide()
            End If
        End Set
    End Property
    Public Property AllowTerminateSteps()
        Get
            ' Delegates to the controller taken from ProcessQueue, so ProcessQueue must be set
            ' first.
            Return objProcessController.AllowTerminate
        End Get
        Set(ByVal value)
            objProcessController.AllowTerminate = value
        End Set
    End Property
    Public Property ClearQueueOnProcessError() As Boolean
        Get
            Return mblnClearQueOnErrorredProcess
        End Get
        Set(ByVal value As Boolean)
            mblnClearQueOnErrorredProcess = value
        End Set
    End Property
    Public Property ShowProcessDetails
        Get
            Return Not SplitContainer1.Panel2Collapsed
        End Get
        Set(ByVal value)
            ' The value is untyped, so CBool converts it; True expands the details panel.
            SplitContainer1.Panel2Collapsed = Not CBool(value)
        End Set
    End Property
    Public Property ProcessQueue() As ALProcessQueue
        Get
            Return mobjProcessQueue
        End Get
        Set(ByVal value As ALProcessQueue)
            mobjProcessQueue = value
            ' Value must not be Nothing, since its controller is read here.
            objProcessController = value.ProcessController
            SplitContainer1.Panel2.Controls.Add(value.ProcessController)
        End Set
    End Property

#End Region 'Interface

#Region " Event Handlers "

    Private Sub mobjProcessQueue_ProcessAdded(ByVal Name As String, ByVal Key As String) Handles mobjProcessQueue.ProcessAdded
        ' The key is stored so ProcessStarted can find this item again by key.
        Dim objItem As ListViewItem = lstObjects.Items.Add(Key, Name, "")
        objItem.EnsureVisible()
    End Sub

    Private Sub mobjProcessQueue_ProcessStarted(ByVal Name As String, ByVal Key As String) Handles mobjProcessQueue.ProcessStarted
        Dim objItem As ListViewItem = lstObjects.Items(Key)
        If Not objItem Is Nothing Then
            ' Reset every item to black so only the running one ends up blue.
            For Each objLstItem As ListViewItem In lstObjects.Items
                objLstItem.ForeColor = Color.Black
            Next
            objItem.EnsureVisible()
            objItem.ForeColor = Color.Blue
        End If
        ' Shown even when no list item matches the key.
        picExecuting.Visible = True
    End Sub

#End Region

    Private Sub btnTerminate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTerminate.Click
        TerminateBatch()
    End Sub
    Private Sub objProcessController_ProcessClosed(ByVal ExitCode As Long) Handles objProcessController.ProcessClosed
        mobjProcessQueue.LastProcessExitCode = ExitCode
        ' Only an exit code of zero counts as success.
        mobjProcessQueue.ProcessFailed = ExitCode <> 0
        If ExitCode <> 0 Then
            ' With the flag off, a failure is only recorded and the queue keeps going.
            If mblnClearQueOnErrorredProcess Then
                picExecuting.Visible = False
                mobjProcessQueue.ClearQueue()
                lstObjects.Items.Clear()
                RaiseEvent Terminated()
            End If
        End If
    End Sub
    Public Sub TerminateBatch()
        picExecuting.Visible = False
        mobjProcessQueue.ClearQueue()
        lstObjects.Items.Clear()
        RaiseEvent Terminated()
    End Sub
End Class
