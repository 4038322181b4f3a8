Public Class ProcessQueueTests
    Implements IDisposable

    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "queue-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(folder, True)
    End Sub

    Private Function Shell(ByVal command As String) As String
        Return "-c """ & command & """"
    End Function

    Private Sub RunUntilIdle(ByVal queue As ALProcessQueue)
        Dim deadline = Date.Now.AddSeconds(30)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop While (queue.Busy OrElse Not queue.ProcessController.Visible) And Date.Now < deadline
        ' The controller reports the exit of the last command from the process's own thread.
        Threading.Thread.Sleep(500)
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub Queue_RunsTheCommandsInTurn_AndReportsAFailingExitCode()
        Dim view As New ucProcessQueue()
        Dim queue As New ALProcessQueue()
        view.ProcessQueue = queue
        Dim started As New List(Of String)
        AddHandler queue.ProcessStarted, Sub(name, key) started.Add(name)
        Dim marker = Path.Combine(folder, "first.txt")

        queue.AddProcess("first", "/bin/sh", Shell("sleep 0.3; echo one > '" & marker & "'"))
        queue.AddProcess("second", "/bin/sh", Shell("sleep 0.3; exit 3"))
        RunUntilIdle(queue)

        Assert.Equal({"first", "second"}, started)
        Assert.Equal("one", File.ReadAllText(marker).Trim())
        Assert.True(queue.ProcessFailed)
        Assert.Equal(3L, queue.LastProcessExitCode)
        queue.Dispose()
    End Sub

    <Fact>
    Public Sub ClearQueueOnProcessError_DropsTheCommandsAfterAFailure()
        Dim view As New ucProcessQueue()
        Dim queue As New ALProcessQueue()
        view.ProcessQueue = queue
        view.ClearQueueOnProcessError = True
        Dim terminated As Boolean
        AddHandler view.Terminated, Sub() terminated = True
        Dim marker = Path.Combine(folder, "never.txt")

        queue.AddProcess("fails", "/bin/sh", Shell("sleep 0.3; exit 2"))
        queue.AddProcess("after", "/bin/sh", Shell("touch '" & marker & "'"))
        RunUntilIdle(queue)

        Assert.True(terminated)
        Assert.Equal(2L, queue.LastProcessExitCode)
        Assert.False(File.Exists(marker))
        Assert.False(queue.Busy)
    End Sub

    <Fact>
    Public Sub OnAShownForm_EachCommandsExitCodeIsReportedBeforeTheNextStarts()
        Using f As New Form()
            Dim view As New ucProcessQueue()
            Dim queue As New ALProcessQueue()
            view.ProcessQueue = queue
            f.Controls.Add(view)
            f.Show()
            Dim ended As New List(Of String)
            AddHandler queue.ProcessEnded, Sub(name, key, code) ended.Add(name & "=" & code)

            For i As Integer = 1 To 4
                queue.AddProcess("step" & i, "/bin/sh", Shell("sleep 0.1; exit " & i))
            Next
            RunUntilIdle(queue)

            Assert.Equal({"step1=1", "step2=2", "step3=3", "step4=4"}, ended)
        End Using
    End Sub

    <Fact>
    Public Sub ShownStartButton_LiesWithinItsPanel()
        Dim c As New ucProcessController()
        c.ShowStartButton = True
        Dim b = DialogDriver.Find(Of Button)(c, "btnStart")
        Assert.True(b.Parent.ClientRectangle.Contains(b.Bounds), b.Bounds.ToString() & " in " & b.Parent.ClientRectangle.ToString())
    End Sub

    <Fact>
    Public Sub Start_WithoutACommand_Throws()
        Assert.Throws(Of Exception)(Sub() Call New ucProcessController().Start())
    End Sub
End Class
