Imports System.ComponentModel
Imports System.Threading
Imports System.Windows.Forms
Imports GARVOFEN

Public Class ucThreadManage
  Private mobjParent As Control
  Private mstrError As String

  Public Event ErrorOccurred(ByVal Err As String, ByRef NodeThread As TreeNode)

  Public Sub BackgroundWorker_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs)
    Dim params() As Object
    Dim Acm As GARVOFEN.IACustomMethods

    ' Expects an Object array: (0) the IACustomMethods, (2) the ExecMethod argument, (3) the job's
    ' TreeNode.
    params = CType(e.Argument, Object())

    mstrError = ""

    Acm = CType(params(0), GARVOFEN.IACustomMethods)

    'Sleep to give time for tvw.GetNodeAt to return
    Thread.Sleep(10)

    Try
      '' Process to call a custom method
      Acm.ExecMethod(params(2))

      'Pass Node
      e.Result = params(3)

    Catch ex As Exception
      ' Errors reach the completed handler through mstrError; e.Error stays Nothing.
      mstrError = ex.Message
    Finally
      ' The node is passed back on failure too, so the completed handler always has one.
      e.Result = params(3)
    End Try
  End Sub

  Public Sub BackgroundWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
    Dim NodeThread As TreeNode
    Dim Node As TreeNode

    NodeThread = CType(e.Result, TreeNode)

    ' Empty mstrError means success; the image keys match those in imgList.
    If mstrError.Length = 0 Then
      Node = NodeThread.Nodes.Add("Completed")
      NodeThread.Expand()
      Node.ImageKey = "Success"
    Else
      Node = NodeThread.Nodes.Add(mstrError)
      NodeThread.Expand()
      Node.ImageKey = "Fail"
      RaiseEvent ErrorOccurred(mstrError, NodeThread)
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
