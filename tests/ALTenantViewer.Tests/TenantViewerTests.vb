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

        ' The server holds a backslash; the passwords' encrypted bytes hold D8 and a NUL.
        g.SetCellValue(row, 2, "srv\inst")
        g.SetCellValue(row, 5, "letmein2024")
        g.SetCellValue(RowOf(g, "Globex"), 5, "Tr0ub4dor&3")
        Assert.Equal("srv\inst", RepositoryFixture.Scalar("SELECT db_server FROM tenant_conn_cache WHERE id = 1"))
        Using prompts As New Ui.Prompts()
            Ui.Find(Of Button)(mForm, "btnSave").PerformClick()
            Assert.Empty(prompts.Seen)
        End Using
        mForm.Dispose()
        g = Grid()

        Dim stored = CStr(RepositoryFixture.Scalar("SELECT db_pswd FROM tenant_conn_cache WHERE id = 1"))
        Assert.NotEqual("letmein2024", stored)
        Assert.Equal("letmein2024", Ui.CallShared(PasswordModule, "Decrypt", stored))
        Assert.Equal("Tr0ub4dor&3", Ui.CallShared(PasswordModule, "Decrypt", CStr(RepositoryFixture.Scalar("SELECT db_pswd FROM tenant_conn_cache WHERE id = 2"))))
        Assert.Equal("srv\inst", g.GetCellValue(RowOf(g, "Acme Ltd"), 2))
        Assert.Equal("***********", g.GetCellValue(RowOf(g, "Acme Ltd"), 5))
    End Sub

    <Fact>
    Public Sub OpeningTheViewer_ChangesNothingStored()
        Dim cached As New cTenantConnCache(RepositoryFixture.ConnectionString)
        cached.GetByID(1)
        cached.DBPswdNoAccess = "s3cret"
        cached.Save()

        Grid()

        Assert.Equal("s3cret", Ui.CallShared(PasswordModule, "Decrypt", CStr(RepositoryFixture.Scalar("SELECT db_pswd FROM tenant_conn_cache WHERE id = 1"))))
        Assert.Equal(1, CInt(RepositoryFixture.Scalar("SELECT COUNT(*) FROM tenant_conn_cache WHERE id = 2 AND db_pswd IS NULL")))
    End Sub

    <Fact>
    Public Sub StartedWithTheSwitchesInAnyOrder_OpensTheRepositoryOfREPOS()
        RepositoryFixture.Exec("DELETE FROM tenant_conn_cache")
        Dim exe = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ALTenantViewer.exe")
        Using viewer = Diagnostics.Process.Start("mono", """" & exe & """ -APP=BICORE ""-REPOS=" & RepositoryFixture.ConnectionString & """")
            Try
                ' On an empty cache the viewer opens with a new row, which it saves at once.
                Ui.WaitFor(Function() CInt(RepositoryFixture.Scalar("SELECT COUNT(*) FROM tenant_conn_cache")) > 0, 30)
            Finally
                viewer.Kill()
            End Try
        End Using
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
