<Collection("Repository")>
Public Class ExplorerTests
    Private ReadOnly conn As String = RepositoryFixture.ConnectionString
    ' The explorer is given the repository file, which holds the repository's connection string.
    Private ReadOnly svd As String = Path.Combine(Path.GetTempPath(), "ralvorix-tests", "evdavia.svd")

    Public Sub New()
        ' ALEntity loads "<assembly>.dll" of a ClassID from the current folder.
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        Directory.CreateDirectory(Path.GetDirectoryName(svd))
        File.WriteAllText(svd, conn)
    End Sub

    Private Function NewTenant(ByVal code As String, ByVal name As String) As Integer
        Dim t As New cTenant(conn) With {.Code = code, .Name = name}
        t.Save()
        Return CInt(t.ID)
    End Function

    ''' <summary>An explorer on the tenants' root node, its children listed as a double-click lists them.</summary>
    Private Function ExplorerOnTenants(ByRef tree As TreeView) As ucExplorer
        Dim explorer As New ucExplorer With {.ConnectionString = svd}
        explorer.AddRootNode("RalvorixTests.TenantNode.")
        tree = explorer.Controls.OfType(Of TreeView)().Single()
        tree.SelectedNode = tree.Nodes(0)
        DoubleClickRoot(tree)
        Return explorer
    End Function

    Private Shared Sub DoubleClickRoot(ByVal tree As TreeView)
        GetType(TreeView).GetMethod("OnNodeMouseDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tree, {New TreeNodeMouseClickEventArgs(tree.Nodes(0), MouseButtons.Left, 2, 0, 0)})
    End Sub

    <Fact>
    Public Sub Explorer_ListsTheChildrenOfItsRootNode_AndGivesTheSelectedEntity()
        Dim id = NewTenant("EX-1", "Explored")

        Dim tree As TreeView = Nothing
        Dim explorer = ExplorerOnTenants(tree)

        Dim root As TreeNode = tree.Nodes.Cast(Of TreeNode)().Single()
        Assert.Equal("Tenants", root.Text)
        Dim child As TreeNode = root.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Explored")
        Assert.Equal("RalvorixTests.TenantNode." & id, child.Tag)
        Assert.True(root.IsExpanded)

        tree.SelectedNode = child
        Dim entity = CType(explorer.SelectedEntity, ALEntity)
        Assert.Equal(conn, entity.ConnectionString)
        Assert.Equal("EX-1", CType(entity.ToBaseObject(), TenantNode).Tenant.Code)
    End Sub

    <Fact>
    Public Sub Explorer_Refresh_ListsTheSelectedNodesCurrentChildren()
        Dim tree As TreeView = Nothing
        Dim explorer = ExplorerOnTenants(tree)
        NewTenant("EX-3", "Added later")

        explorer.tvwExploreRefresh()

        Dim names = New cTenant(conn).GetListOf(Nothing, "Name").Cast(Of cTenant)().Select(Function(t) t.Name)
        Assert.Equal(names, tree.Nodes(0).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
    End Sub

    <Fact>
    Public Sub Explorer_DoubleClickedAgain_ListsEachChildOnce()
        Dim tree As TreeView = Nothing
        ExplorerOnTenants(tree)
        Dim names = New cTenant(conn).GetListOf(Nothing, "Name").Cast(Of cTenant)().Select(Function(t) t.Name)

        For i = 1 To 2
            DoubleClickRoot(tree)
            Assert.Equal(names, tree.Nodes(0).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
        Next
    End Sub

    <Fact>
    Public Sub Explorer_RunsAMethodOnAThread_AndReportsItsError()
        Dim id = NewTenant("EX-2", "Threaded")
        Dim tree As TreeView = Nothing
        Dim explorer = ExplorerOnTenants(tree)
        Dim container As New Panel
        explorer.ExecMethodsAsynchronously = True
        explorer.ThreadManageControlContainer = container
        tree.SelectedNode = tree.Nodes(0).Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Threaded")
        Assert.Equal({"Rename tenant", "Archive tenant"}, explorer.ContextMenuStrip.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text))

        explorer.ContextMenuStrip.Items(0).PerformClick()
        Dim threads = container.Controls.OfType(Of ucThreadManage)().Single()
        AddHandler threads.ErrorOccurred, AddressOf OnError
        Dim renamed As TreeNode = threads.Tree.Nodes.Cast(Of TreeNode)().Last()
        WaitFor(Function() renamed.Nodes.Count > 0)
        explorer.ContextMenuStrip.Items(1).PerformClick()
        Dim archived As TreeNode = threads.Tree.Nodes.Cast(Of TreeNode)().Last()
        WaitFor(Function() archived.Nodes.Count > 0)

        Assert.Equal("Completed", renamed.Nodes(0).Text)
        Dim t As New cTenant(conn)
        t.GetByID(id)
        Assert.Equal("Threaded (renamed)", t.Name)
        Assert.Equal("Archive", archived.Text)
        Assert.Equal("Tenant Threaded (renamed) is in use", archived.Nodes(0).Text)
        Assert.Equal({"Archive: Tenant Threaded (renamed) is in use"}, errors)

        ' Two jobs at once: each node shows its own job's outcome, not the other's.
        explorer.ContextMenuStrip.Items(0).PerformClick()
        Dim renamedAgain As TreeNode = threads.Tree.Nodes.Cast(Of TreeNode)().Last()
        explorer.ContextMenuStrip.Items(1).PerformClick()
        Dim archivedAgain As TreeNode = threads.Tree.Nodes.Cast(Of TreeNode)().Last()
        ' Both jobs end before either completion is handled on this thread.
        Threading.Thread.Sleep(1000)
        WaitFor(Function() renamedAgain.Nodes.Count > 0 AndAlso archivedAgain.Nodes.Count > 0)
        Assert.Equal("Completed", renamedAgain.Nodes(0).Text)
        Assert.Equal("Fail", archivedAgain.Nodes(0).ImageKey)
        Assert.Equal(2, errors.Count)
    End Sub

    <Fact>
    Public Sub NodeObject_TakesAProviderStringAsIs_AndTurnsAnyOtherIntoJet()
        Dim node As New AEntityNodeObject With {.BaseType = "RalvorixTests.TenantNode", .UniqueIdentifier = 1}
        Dim provider As String = "Provider=SQLOLEDB;Data Source=db;Initial Catalog=evdavia"
        Assert.Equal(provider, node(provider).ConnectionString)

        Dim missing As String = Path.Combine(Path.GetTempPath(), "ralvorix-tests", "missing.svd")
        Dim jet As New AEntityNodeObject With {.BaseType = "RalvorixTests.TenantNode", .UniqueIdentifier = 1}
        Dim entity = CType(jet(missing), ALEntity)
        Assert.StartsWith("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & missing & ";Jet OLEDB:Database Password=", entity.ConnectionString)
        Assert.ThrowsAny(Of Exception)(Function() CType(entity.ToBaseObject(), TenantNode).Tenant)
    End Sub

    Private ReadOnly errors As New List(Of String)

    Private Sub OnError(ByVal err As String, ByRef node As TreeNode)
        errors.Add(node.Text & ": " & err)
    End Sub

    Private Shared Sub WaitFor(ByVal done As Func(Of Boolean))
        Dim until As Date = Now.AddSeconds(20)
        Do Until done() OrElse Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub
End Class

''' <summary>
''' An explorer plug-in node, as ALEntity loads one by its ClassID ("RalvorixTests.TenantNode"): without an
''' identifier it is the tenants, with the tenants as its children; a tenant can be renamed, and fails to
''' be archived.
''' </summary>
Public Class TenantNode
    Inherits ALInheritableBase
    Implements IACustomMethods

    Public Sub New()
        Name = "Tenants"
    End Sub

    Public ReadOnly Property Tenant() As cTenant
        Get
            Dim t As New cTenant(ConnectionString)
            t.GetByID(CLng(UniqueIdentifier))
            Return t
        End Get
    End Property

    Public Overrides ReadOnly Property Children() As Collection
        Get
            Dim nodes As New Collection
            For Each t As cTenant In New cTenant(ConnectionString).GetListOf(Nothing, "Name")
                nodes.Add(New TenantNode With {.ClsID = "RalvorixTests.TenantNode", .UniqueIdentifier = t.ID, .Name = t.Name, .TypeName = "Tenant"})
            Next
            Return nodes
        End Get
    End Property

    Public ReadOnly Property HasMethods() As Boolean Implements IACustomMethods.HasMethods
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property MethodCallList() As Object Implements IACustomMethods.MethodCallList
        Get
            Return New String() {"Rename", "Archive"}
        End Get
    End Property

    Public ReadOnly Property MethodDescList() As Object Implements IACustomMethods.MethodDescList
        Get
            Return New String() {"Rename tenant", "Archive tenant"}
        End Get
    End Property

    Public Sub ExecMethod(ByVal Name As Object) Implements IACustomMethods.ExecMethod
        Dim t = Tenant
        If CStr(Name) = "Archive" Then Throw New InvalidOperationException("Tenant " & t.Name & " is in use")
        t.Name &= " (renamed)"
        t.Save()
    End Sub

    Public ReadOnly Property UsesToolbar() As Object Implements IACustomMethods.UsesToolbar
        Get
            Return False
        End Get
    End Property
End Class
