Imports ALTenantViewer

''' <summary>
''' The Tenant Viewer's jobs, through its form as My.Application opens it on the repository.
''' </summary>
<Collection("Repository")>
Public Class TenantViewerTests
    Implements IDisposable

    Private ReadOnly ViewerModule As Type = GetType(fmTenantViewer).Assembly.GetType("ALTenantViewer.modTenantViewer", True)
    Private ReadOnly PasswordModule As Type = GetType(fmTenantViewer).Assembly.GetType("ALTenantViewer.modDBPasswords", True)
    Private mForm As fmTenantViewer

    Public Sub New()
        RepositoryFixture.Exec("DELETE FROM tenant_conn_cache")
        RepositoryFixture.Exec("INSERT INTO tenant_conn_cache (id, tenant_id, conn_type_id, db_server, db_catalog, db_uid) VALUES (1, 1, 1, 'sql01', 'acme', 'acme'), (2, 2, 2, 'db02', 'globex', 'globex')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If mForm IsNot Nothing Then mForm.Dispose()
    End Sub

    ''' <summary>
    ''' What ParseCommandLine leaves for "-REPOS=<connection string>", then the form as it opens.
    ''' </summary>
    Private Function Grid() As IXTABEX.UcDataGrid
        Ui.SetShared(ViewerModule, "gStrRepositoryPath", RepositoryFixture.ConnectionString)
        mForm = New fmTenantViewer()
        Using prompts As New Ui.Prompts(DialogResult.OK)
            mForm.Show()
            Assert.Empty(prompts.Seen)
        End Using
        Return CType(Ui.Prop(mForm, "UcGridMain"), IXTABEX.UcDataGrid)
    End Function

    Private Shared Function RowOf(ByVal grid As IXTABEX.UcDataGrid, ByVal tenant As String) As Integer
        For i As Integer = 0 To grid.RowCount - 1
            If grid.GetCellValue(i, 0) = tenant Then Return i
        Next
        Throw New Exception("No row for " & tenant)
    End Function

    <Fact>
    Public Sub EditingAConnection_SavesIt_WithThePasswordStoredEncryptedAndShownMasked()
        Dim g = Grid()
        Dim row = RowOf(g, "Acme Ltd")
        Assert.Equal("SQL Server", g.GetCellValue(row, 1))

        g.SetCellValue(row, 2, "sql02")
        g.SetCellValue(row, 5, "s3cret")
        Using New Ui.Prompts(DialogResult.OK)
            Ui.Find(Of Button)(mForm, "btnSave").PerformClick()
        End Using

        Assert.Equal("sql02", RepositoryFixture.Scalar("SELECT db_server FROM tenant_conn_cache WHERE id = 1"))
        Dim stored = CStr(RepositoryFixture.Scalar("SELECT db_pswd FROM tenant_conn_cache WHERE id = 1"))
        Assert.NotEqual("s3cret", stored)
        Assert.Equal("s3cret", Ui.CallShared(PasswordModule, "Decrypt", stored))
        mForm.Dispose()
        g = Grid()
        Assert.Equal("sql02", g.GetCellValue(RowOf(g, "Acme Ltd"), 2))
        Assert.Equal("******", g.GetCellValue(RowOf(g, "Acme Ltd"), 5))
    End Sub

    <Fact>
    Public Sub DeletingAConnection_AsksFirst_AndOnlyYesDeletesIt()
        Dim g = Grid()
        Dim rows = CType(Ui.Prop(g, "thisDataGridView"), DataGridView)
        rows.CurrentCell = rows.Rows(RowOf(g, "Globex")).Cells(0)

        Using New Ui.Prompts(DialogResult.No)
            Ui.Find(Of Button)(mForm, "btnDelete").PerformClick()
        End Using
        Assert.Equal(1, CInt(RepositoryFixture.Scalar("SELECT COUNT(*) FROM tenant_conn_cache WHERE id = 2")))

        Using New Ui.Prompts(DialogResult.Yes)
            Ui.Find(Of Button)(mForm, "btnDelete").PerformClick()
        End Using
        Assert.Equal(0, CInt(RepositoryFixture.Scalar("SELECT COUNT(*) FROM tenant_conn_cache WHERE id = 2")))
    End Sub

End Class
