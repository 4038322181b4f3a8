' A tree-browsing user control: root entities are added through the AddRootNode overloads, and
' double-clicking a node clears and reloads its children through ShowAIEntityTreeNode. Selecting a
' node raises NodeSelect and rebuilds the context menu from the entity's MethodCallList and
' MethodDescList arrays. Clicking a menu item fetches the entity again and runs ExecMethod with
' the item's Tag, either inline or through a ucThreadManage control hosted in
' ThreadManageControlContainer or in a shared form. Every entity lookup receives ConnectionString,
' and icons loaded at construction are matched to method names by key.
Imports System.IO
Imports GARVOFEN


Public Class ucExplorer

    Private mstrImagesFolder As String
    Private mstrRootClsID As String
    ''' <summary>
    ''' Starts as an empty string from the constructor and is passed to every entity lookup in this
    ''' control.
    ''' </summary>
    Private mstrConnectionString As String

    '-----------------------------------------------------------------------------------------------
    '    NodeSelectEventHandler
    Public Delegate Sub NodeSelectEventHandler(ByRef SelectedNode As TreeNode)

    Event NodeSelect As NodeSelectEventHandler

    ''' <summary>
    ''' Declared WithEvents so the ErrorOccurred handler binds to it; each asynchronous launch
    ''' replaces it, so events are handled only for the latest thread control.
    ''' </summary>
    Private WithEvents mucThread As ucThreadManage

    Private mblnExecMethodsAsynchronously As Boolean
    ''' <summary>
    ''' Declared as Object, so its Controls and visible members are resolved at run time; whatever
    ''' is assigned must expose both.
    ''' </summary>
    Private mobjThreadManageControlContainer As Object

    Private mblnShowStatusBar As Boolean

    Private ChangingSelectedNode As Boolean


    Public Property ThreadManageControlContainer() As Object
        Get
            Return mobjThreadManageControlContainer
        End Get
        Set(ByVal Value As Object)
            mobjThreadManageControlContainer = Value
        End Set
    End Property

    Public Property ExecMethodsAsynchronously() As Boolean
        Get
            Return mblnExecMethodsAsynchronously
        End Get
        Set(ByVal Value As Boolean)
            mblnExecMethodsAsynchronously = Value
        End Set
    End Property

    '-----------------------------------------------------------------------------------------------
    '    ConnectionString
    Public Property ConnectionString() As String
        Get
            Return mstrConnectionString
        End Get
        Set(ByVal Value As String)
            mstrConnectionString = Value
        End Set
    End Property


    '------------------------------------------------------------------------------------------------------------------------------
    '   AddRootNode()
    Public Sub AddRootNode(ByVal ClassID As String)
        ' The caption shows the class ID, e.g. "MMC - [X]" for ClassID "X".
        Me.Text = "MMC - [" & ClassID & "]"
        ' Passes False and no parent node, whereas the double-click reload passes True and the
        ' selected node.
        ShowAIEntityTreeNode(tvwExplore, New CTreeObjIdentifier(ClassID), False, Nothing, ConnectionString)
    End Sub

    '------------------------------------------------------------------------------------------------------------------------------
    '   AddRootNode()
    Public Sub AddRootNode(ByRef NodeObject As ALInheritableBase)
        ' The same "ClsID.UniqueIdentifier" string is passed twice; e.g. ClsID "A" and identifier
        ' "7" give "A.7", plus the text "Key : 7 : Type : " followed by TypeName.
        AddTreeNode(tvwExplore.Nodes, NodeObject.ClsID & "." & NodeObject.UniqueIdentifier, NodeObject.Name, NodeObject.ClsID & "." & NodeObject.UniqueIdentifier, "Key : " & NodeObject.UniqueIdentifier & " : " + "Type : " & NodeObject.TypeName, NodeObject.TypeKEY)

    End Sub


    '------------------------------------------------------------------------------------------------------------------------------
    '   AddRootNode()
    Public Sub AddRootNode(ByRef NodeObjects As Collection)
        Dim NodeObject As ALInheritableBase
        Dim ChildrenNode As TreeNode
        For Each NodeObject In NodeObjects
            ChildrenNode = AddTreeNode(tvwExplore.Nodes, NodeObject.ClsID & "." & NodeObject.UniqueIdentifier, NodeObject.Name, NodeObject.ClsID & "." & NodeObject.UniqueIdentifier, "Key : " & NodeObject.UniqueIdentifier & " : " + "Type : " & NodeObject.TypeName, NodeObject.TypeKEY)

        Next
    End Sub


    '------------------------------------------------------------------------------------------------------------------------------
    '   Get/Set UseDotNetWrapper()
    Public Property UseDotNetWrapper() As Boolean
        Get
            ' Always reports True; the setter discards any value assigned.
            Return True
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    Public Property ShowStatusBar() As Boolean
        Get
            Return mblnShowStatusBar
        End Get
        Set(ByVal Value As Boolean)
            mblnShowStatusBar = Value
            ' The status bar's visibility follows this property, so the constructor's assignment
            ' of False hides it by default.
            stExplorer.Visible = mblnShowStatusBar
        End Set
    End Property


    Private Sub ucExplore_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadTree()
    End Sub

    Private Sub LoadTree()
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mstrConnectionString = ""

        ' Assigned through the property rather than the field so the status bar is hidden
        ' immediately.
        ShowStatusBar = False

        Dim File As String

        Try
            ' This is the menu that tvwExplore_AfterSelect clears and refills on every selection.
            ContextMenuStrip = mnuCustomMethods

            mstrImagesFolder = WrapPath(My.Application.Info.DirectoryPath & "\Graphics")


            ' Without the Graphics folder the image list stays empty, and menu items are then
            ' created without icons.
            If Directory.Exists(mstrImagesFolder) Then

                For Each File In My.Computer.FileSystem.GetFiles(mstrImagesFolder, FileIO.SearchOption.SearchTopLevelOnly, "*.ico")
                    ' Keys drop ".ico", e.g. "Run.ico" becomes "Run", so an icon appears on a menu
                    ' item whose method call name is "Run"; Replace is case-sensitive, so
                    ' "Run.ICO" keeps its suffix in the key.
                    imgList.Images.Add(StripFileFromPath(File).Replace(".ico", ""), New Bitmap(File.ToString))

                Next


            End If
        Catch ex As Exception
            ' Errors here are reported, and the control is still constructed with whatever images
            ' were loaded.
            ProcessUnhandledException(ex)
        End Try

    End Sub

    Private Sub tvwExplore_NodeMouseDoubleClick1(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwExplore.NodeMouseDoubleClick
        Dim tnTime As DateTime
        Dim tnTimeA As DateTime
        Try
            tnTimeA = Now
            ' Existing children are removed first so that the reload does not duplicate them.
            tvwExplore.SelectedNode.Nodes.Clear()
            ShowAIEntityTreeNode(tvwExplore, New CTreeObjIdentifier(tvwExplore.SelectedNode.Tag), True, tvwExplore.SelectedNode, ConnectionString)
            ' After the reload the double-click toggles the node, so a second double-click reloads
            ' it and then collapses it.
            If tvwExplore.SelectedNode.IsExpanded Then
                tvwExplore.SelectedNode.Collapse()
            Else
                tvwExplore.SelectedNode.Expand()
            End If
            tnTime = Now
            ' Milliseconds is only the milliseconds component of the span, so a 1.25-second reload
            ' shows "250".
            ToolStripStatusLabel1.Text = tnTime.Subtract(tnTimeA).Milliseconds.ToString

        Catch ex As Exception
            ProcessUnhandledException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reloads like a double-click but without toggling or timing; there is no Try here, so
    ''' failures, including having no selected node, reach the caller.
    ''' </summary>
    Public Sub tvwExploreRefresh()
        tvwExplore.SelectedNode.Nodes.Clear()
        ShowAIEntityTreeNode(tvwExplore, New CTreeObjIdentifier(tvwExplore.SelectedNode.Tag), True, tvwExplore.SelectedNode, ConnectionString)
    End Sub

    '---------------------------------------------------------------------------------------------
    '    Custom Methods
    '---------------------------------------------------------------------------------------------
    '    CustomMethod_Click()    
    '
    Private Sub CustomMethod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' A Static local persists across calls, so one fallback form is reused and is recreated
        ' only after it has been disposed, e.g. closed by the user.
        Static modForm As System.Windows.Forms.Form
        Try

            ' The entity is fetched again rather than reused from selection; one that does not
            ' implement IACustomMethods throws here and is reported by the Catch.
            Dim ICustA As IACustomMethods = DirectCast(GetAEntityObjectFromNode(tvwExplore.SelectedNode, ConnectionString), IACustomMethods)
            Dim IEntiA As IAEntity = DirectCast(ICustA, IAEntity)

            If ExecMethodsAsynchronously = True Then
                ' sender.Tag is the method call name stored on the menu item when the menu was
                ' built.
                mucThread = LaunchOnThread(ICustA, "ExecMethod", sender.Tag)
                If ThreadManageControlContainer IsNot Nothing Then
                    ThreadManageControlContainer.Controls.Add(mucThread)
                    mucThread.Dock = DockStyle.Fill
                    mucThread.Visible = True
                    ThreadManageControlContainer.visible = True
                Else
                    If modForm Is Nothing OrElse modForm.IsDisposed Then
                        modForm = New System.Windows.Forms.Form
                    End If
                    ' Each launch adds another thread control to the same shared form.
                    modForm.Controls.Add(mucThread)
                    mucThread.Dock = DockStyle.Fill
                    mucThread.Visible = True
                    modForm.Show()
                End If
            Else
                ' Runs on the UI thread, so the control is blocked until the method returns.
                ICustA.ExecMethod(sender.tag)
                ICustA = Nothing
            End If
        Catch ex As Exception
            ProcessUnhandledException(ex)
        End Try
    End Sub

    Private Sub tvwExplore_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwExplore.AfterSelect
        Try
            Me.SuspendLayout()
            ' Subscribers are notified before the menu is rebuilt.
            RaiseEvent NodeSelect(e.Node)
            Dim kntNode As TreeNode = e.Node
            ' The menu is cleared even when no entity is found, so methods of the previous node
            ' never remain.
            mnuCustomMethods.Items.Clear()

            If Not (kntNode Is Nothing) Then
                Dim IEntity As IAEntity
                Dim Methods, MethodsDesc As System.Array
                IEntity = GetAEntityObjectFromNode(kntNode, ConnectionString)

                If Not (IEntity Is Nothing) Then

                    If Not (kntNode.Parent Is Nothing) Then

                        ' The parent entity is looked up from the parent node each time and
                        ' attached to the child.
                        IEntity.Parent = GetAEntityObjectFromNode(kntNode.Parent, ConnectionString)

                    End If

                    If TypeOf IEntity Is IACustomMethods Then
                        Dim ICustA As IACustomMethods
                        ICustA = DirectCast(IEntity, IACustomMethods)
                        If ICustA.MethodCallList Is Nothing = False Then
                            Methods = DirectCast(ICustA.MethodCallList, Array)
                            MethodsDesc = DirectCast(ICustA.MethodDescList, Array)
                            If Not Methods Is Nothing Then
                                Dim MethodIndex As Long
                                Dim MC As ToolStripItem
                                ' Bounds come from Methods only, and MethodsDesc is read with the
                                ' same index, so it must cover at least that range.
                                For MethodIndex = Methods.GetLowerBound(0) To Methods.GetUpperBound(0)

                                    MC = DirectCast(mnuCustomMethods.Items.Add(MethodsDesc(MethodIndex)), ToolStripItem)
                                    MC.Tag = Methods(MethodIndex)
                                    Try
                                        ' The image key is the method call name; a missing key
                                        ' makes Clone fail, and the empty Catch leaves the item
                                        ' without an image.
                                        MC.Image = imgList.Images.Item(Methods(MethodIndex)).Clone

                                    Catch
                                    Finally

                                    End Try
                                    ' Handlers are attached to fresh items on every selection,
                                    ' because the old items were cleared above.
                                    AddHandler MC.Click, AddressOf CustomMethod_Click
                                Next
                            End If
                        End If

                    End If

                End If
                If Not (IEntity Is Nothing) Then
                    If TypeOf IEntity Is ALEntity Then
                        ' Only ALEntity instances are disposed; CustomMethod_Click does its own
                        ' lookup, so disposing here does not affect it.
                        DirectCast(IEntity, IDisposable).Dispose()
                    End If
                End If
            End If
            Me.ResumeLayout()

        Catch ex As Exception
            ProcessUnhandledException(ex)
        End Try

    End Sub

    Public Sub SetError(ByRef TreeViewNode As TreeNode, ByVal Err As String)
        ' The node's display text is replaced entirely by the message.
        TreeViewNode.Text = Err
    End Sub

    Private Sub mucThread_ErrorOccurred(ByVal Err As String, ByRef NodeThread As TreeNode) Handles mucThread.ErrorOccurred


    End Sub

    Public ReadOnly Property SelectedEntity() As IAEntity
        Get
            ' Each read performs a new lookup, so callers receive a separate object on each
            ' access.
            Return GetAEntityObjectFromNode(tvwExplore.SelectedNode, ConnectionString)
        End Get
    End Property
End Class
