Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Threading
Imports System.Windows.Forms
Imports GARVOFEN

Public Class ucThreadManage
  Private mobjParent As Control
  ' Error text for each worker's current job, keyed by the worker (sender).
  Private ReadOnly mdicErrors As New Dictionary(Of Object, String)

  Public Event ErrorOccurred(ByVal Err As String, ByRef NodeThread As TreeNode)

  Public Sub BackgroundWorker_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs)
    Dim params() As Object
    Dim Acm As GARVOFEN.IACustomMethods
    Dim strError As String = ""

    ' Expects an Object array: (0) the IACustomMethods, (2) the ExecMethod argument, (3) the job's
    ' TreeNode.
    params = CType(e.Argument, Object())

    Acm = CType(params(0), GARVOFEN.IACustomMethods)

    'Sleep to give time for tvw.GetNodeAt to return
    Thread.Sleep(10)

    Try
      '' Process to call a custom method
      Acm.ExecMethod(params(2))

      'Pass Node
      e.Result = params(3)

    Catch ex As Exception
      ' Errors reach the completed handler through mdicErrors; e.Error stays Nothing.
      strError = ex.Message
    Finally
      ' The node is passed back on failure too, so the completed handler always has one.
      e.Result = params(3)
      SyncLock mdicErrors
        mdicErrors(sender) = strError
      End SyncLock
    End Try
  End Sub

  Public Sub BackgroundWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
    Dim NodeThread As TreeNode
    Dim Node As TreeNode
    Dim strError As String = ""

    NodeThread = CType(e.Result, TreeNode)

    SyncLock mdicErrors
      If mdicErrors.TryGetValue(sender, strError) Then
        mdicErrors.Remove(sender)
      End If
    End SyncLock

    ' Empty error text means success; the image keys match those in imgList.
    If String.IsNullOrEmpty(strError) Then
      Node = NodeThread.Nodes.Add("Completed")
      NodeThread.Expand()
      Node.ImageKey = "Success"
    Else
      Node = NodeThread.Nodes.Add(strError)
      NodeThread.Expand()
      Node.ImageKey = "Fail"
      RaiseEvent ErrorOccurred(strError, NodeThread)
    End If

  End Sub

  Public Sub BackgroundWorker_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs)
  End Sub

  Public ReadOnly Property Tree() As System.Windows.Forms.TreeView
    Get
      Return Me.tvwThreads
    End Get
  End Property

End Class
