''' <summary>
''' The explorer on the repository file with the tenants (VbControlsNodes.TenantNode) as its root node, the
''' selected node in ucProperties, and Refresh, the entity editor and the joiner on the selected node.
''' </summary>
Public Class frmExplorer
    Inherits Form

    Private WithEvents explorer As New ucExplorer With {.Dock = DockStyle.Left, .Width = 280}
    Private ReadOnly props As New ucProperties With {.Dock = DockStyle.Fill}
    Private WithEvents btnRefresh As New Button With {.Text = "Refresh", .Dock = DockStyle.Left, .Enabled = False}
    Private WithEvents btnEdit As New Button With {.Text = "Edit", .Dock = DockStyle.Left, .Enabled = False}
    Private WithEvents btnJoin As New Button With {.Text = "Join", .Dock = DockStyle.Left, .Enabled = False}

    Public Sub New(ByVal repositoryFile As String)
        Text = "Evdavia explorer - " & repositoryFile
        Size = New Size(720, 420)
        explorer.ConnectionString = Path.GetFullPath(repositoryFile)
        ' ALEntity loads the node class from VbControlsNodes.dll in the current folder.
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        explorer.AddRootNode("VbControlsNodes.TenantNode.")
        Dim bar As New Panel With {.Dock = DockStyle.Bottom, .Height = 32}
        bar.Controls.AddRange(New Control() {btnJoin, btnEdit, btnRefresh})
        Controls.Add(props)
        Controls.Add(explorer)
        Controls.Add(bar)
    End Sub

    Private Sub explorer_NodeSelect(ByRef SelectedNode As TreeNode) Handles explorer.NodeSelect
        Dim entity As IAEditable = CType(explorer.SelectedEntity, IAEditable)
        props.EditObject = entity
        btnRefresh.Enabled = True
        btnEdit.Enabled = entity.EditFields IsNot Nothing
        btnJoin.Enabled = btnEdit.Enabled
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRefresh.Click
        explorer.tvwExploreRefresh()
    End Sub

    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEdit.Click
        Dim editor As New ucDataEntityEditor With {.DataEntity = CType(explorer.SelectedEntity, ALEntity).ToBaseObject().Tenant}
        editor.ShowData()
        Dim f As New Form With {.Text = "Tenant " & editor.DataEntity.ID, .Size = New Size(540, 240)}
        f.Controls.Add(editor)
        f.Show()
    End Sub

    Private Sub btnJoin_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnJoin.Click
        Dim joiner As New ucJoiner(0, False) With {.Dock = DockStyle.Fill}
        Dim f As New Form With {.Text = "Join tenant", .Size = New Size(640, 420)}
        f.Controls.Add(joiner)
        f.Show()
        joiner.AddJoinableEntity("tenant")
        Try
            joiner.SetJoinSource(explorer.SelectedEntity.ConnectionString)
        Catch ex As Exception
            f.Text &= " - " & ex.Message
        End Try
    End Sub
End Class
