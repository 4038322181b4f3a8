' Starts background work on a BackgroundWorker and records each run as a node in a single shared
' thread-management control. It also builds TreeNodes that carry a tag, a tooltip and an image
' under a given collection.
Imports System.Windows.Forms
Imports System.ComponentModel

Friend Module modGUI

    Function LaunchOnThread(ByRef CodeObject As Object, ByVal ProcName As String, ByVal Param As String) As ucThreadManage
        ' Static, so every call reuses one control, created on the first call and returned each
        ' time.
        Static ThreadControl As ucThreadManage
        Dim BackgroundWorker As New BackgroundWorker

        If ThreadControl Is Nothing Then ThreadControl = New ucThreadManage
        With ThreadControl
            .Dock = DockStyle.Fill

            Dim node As TreeNode = .tvwThreads.Nodes.Add(Param)
            node.ImageKey = "CallItem"

            Dim ObjectReference() As Object = {CodeObject, ProcName, Param, node}

            ' Handlers on the shared control receive the array above as the DoWork argument, so
            ' their reading order must match: code object, procedure name, parameter, node.
            AddHandler BackgroundWorker.DoWork, AddressOf .BackgroundWorker_DoWork
            AddHandler BackgroundWorker.RunWorkerCompleted, AddressOf .BackgroundWorker_RunWorkerCompleted

            BackgroundWorker.RunWorkerAsync(ObjectReference)
        End With

        Return ThreadControl

    End Function

    Public Function AddTreeNode(ByRef Parent As TreeNodeCollection, _
                                      ByVal Key As String, _
                                      ByVal Text As String, _
                                      ByVal Tag As String, _
                                      ByVal ToolTip As String, _
                                      ByVal ImageKey As String) As TreeNode

        Dim N As TreeNode = Parent.Add(Key, Text)
        With N
            .Tag = Tag
            .ToolTipText = ToolTip

            ' The Finally is empty, so an image-key failure still propagates, after the node was
            ' added and its Tag and ToolTipText were set.
            Try
                .ImageKey = ImageKey
                .SelectedImageKey = ImageKey
            Finally
            End Try
        End With
        AddTreeNode = N
        N = Nothing

    End Function

End Module
