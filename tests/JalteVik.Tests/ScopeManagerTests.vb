Imports JalteVik

''' <summary>
''' The Scope Manager's jobs, through its form as Sub Main opens it on the repository.
''' </summary>
<Collection("Repository")>
Public Class ScopeManagerTests
    Implements IDisposable

    Private ReadOnly ScopeModule As Type = GetType(frmScopeManager).Assembly.GetType("JalteVik.modScopeManager", True)
    Private mForm As frmScopeManager
    Private mScope As ucJalteVik

    Public Sub New()
        ' What ParseCommandLine leaves for "-REPOS=<connection string>".
        Ui.SetShared(ScopeModule, "gstrConn", RepositoryFixture.ConnectionString)
        RepositoryFixture.Exec("DELETE FROM tenant_access")
        mForm = New frmScopeManager()
        mForm.Show()
        Ui.WaitFor(Function() CBool(ScopeModule.GetField("gblnLoaded").GetValue(Nothing)))
        mScope = mForm.Controls.Find("panelMain", True).First().Controls.OfType(Of ucJalteVik)().First()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mForm.Dispose()
    End Sub

    Private Function Tenants() As ListView
        Return Ui.Find(Of ListView)(mScope, "lstObjectScope")
    End Function

    Private Sub SelectObject(ByVal key As String)
        Dim tree = Ui.Find(Of TreeView)(mScope, "tvwObjects")
        Dim node = tree.Nodes.Find(key, True).First()
        tree.SelectedNode = node
        Ui.Call(mScope, "HandleNodeClick", node)
    End Sub

    Private Shared Function Rows(ByVal where As String) As Integer
        Return CInt(RepositoryFixture.Scalar("SELECT COUNT(*) FROM tenant_access WHERE " & where))
    End Function

    <Fact>
    Public Sub TheTreeHoldsTheFoldersWithTheirReports_AndTheListAllTenants()
        Dim tree = Ui.Find(Of TreeView)(mScope, "tvwObjects")
        Assert.Equal({"Finance", "Sales"}, tree.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
        Assert.Equal("Sales by Region", tree.Nodes("F1").Nodes("R1").Text)
        Assert.Equal({"ALL", "T1", "T2"}, Tenants().Items.Cast(Of ListViewItem)().Select(Function(i) CStr(i.Tag)))
    End Sub

    <Fact>
    Public Sub TickingATenant_AssignsTheReportToIt_AndUnticksAll()
        SelectObject("R1")
        Assert.True(Tenants().Items("ALL").Checked)

        Tenants().Items("T1").Checked = True

        Assert.Equal(1, Rows("object_id = 1 AND object_type_id = 6 AND tenant_id = 1"))
        Assert.False(Tenants().Items("ALL").Checked)
    End Sub

    <Fact>
    Public Sub TickingASecondTenant_StoresItsRow_AndTickingAStoredTenantAgainStoresNone()
        SelectObject("R2")
        Tenants().Items("T1").Checked = True
        Tenants().Items("T2").Checked = True
        Assert.Equal(2, Rows("object_id = 2 AND object_type_id = 6"))

        ' A refused untick of the last tick leaves the box ticked and the row stored.
        Tenants().Items("T2").Checked = False
        Using New Ui.Prompts(DialogResult.OK)
            Tenants().Items("T1").Checked = False
        End Using
        Tenants().Items("T1").Checked = True

        Assert.Equal(1, Rows("object_id = 2 AND object_type_id = 6"))
    End Sub

    <Fact>
    Public Sub TickingAll_MakesTheFolderVisibleToEveryTenantAgain()
        RepositoryFixture.Exec("INSERT INTO tenant_access (object_id, object_type_id, tenant_id) VALUES (2, 5, 1), (2, 5, 2)")
        SelectObject("F2")
        Assert.True(Tenants().Items("T1").Checked)

        Tenants().Items("ALL").Checked = True

        Assert.Equal(0, Rows("object_id = 2 AND object_type_id = 5"))
        Assert.False(Tenants().Items("T1").Checked)
        Assert.False(Tenants().Items("T2").Checked)
    End Sub

    <Fact>
    Public Sub UntickingATenant_RemovesOnlyThatTenant()
        RepositoryFixture.Exec("INSERT INTO tenant_access (object_id, object_type_id, tenant_id) VALUES (2, 6, 1), (2, 6, 2)")
        SelectObject("R2")

        Tenants().Items("T2").Checked = False

        Assert.Equal(1, Rows("object_id = 2 AND object_type_id = 6 AND tenant_id = 1"))
        Assert.Equal(0, Rows("object_id = 2 AND object_type_id = 6 AND tenant_id = 2"))
    End Sub

    <Fact>
    Public Sub UntickingTheLastTenant_IsRefusedWithAMessage_AndKeepsTheAssignment()
        RepositoryFixture.Exec("INSERT INTO tenant_access (object_id, object_type_id, tenant_id) VALUES (1, 5, 2)")
        SelectObject("F1")

        Using prompts As New Ui.Prompts(DialogResult.OK)
            Tenants().Items("T2").Checked = False
            Assert.Single(prompts.Seen)
        End Using

        Assert.Equal(1, Rows("object_id = 1 AND object_type_id = 5 AND tenant_id = 2"))
        Assert.True(Tenants().Items("T2").Checked)
    End Sub

    <Fact>
    Public Sub ClickingANodeWithTheRightButton_ShowsAndAssignsThatNode()
        RepositoryFixture.Exec("INSERT INTO tenant_access (object_id, object_type_id, tenant_id) VALUES (2, 6, 1)")
        SelectObject("R1")
        Dim tree = Ui.Find(Of TreeView)(mScope, "tvwObjects")
        Ui.Call(mScope, "tvwObjects_NodeMouseClick", tree, New TreeNodeMouseClickEventArgs(tree.Nodes.Find("R2", True).First(), MouseButtons.Right, 1, 0, 0))
        Assert.True(Tenants().Items("T1").Checked)

        Tenants().Items("T2").Checked = True

        Assert.Equal(1, Rows("object_id = 2 AND object_type_id = 6 AND tenant_id = 2"))
        Assert.Equal(0, Rows("object_id = 1"))
    End Sub

End Class
