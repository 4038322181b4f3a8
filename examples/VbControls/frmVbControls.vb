''' <summary>
''' The tenant list in a UcDataGrid (add, edit, save), then the list written into a workbook made
''' from Tenants.xltx with MIMEBEX (a range and a named range), saved and read back.
''' </summary>
Public Class frmVbControls
    Inherits Form

    Private ReadOnly mstrConn As String
    Private mstrNewName As String
    Private WithEvents grid As New UcDataGrid
    Private WithEvents btnAdd As New Button With {.Text = "Add", .Dock = DockStyle.Left}
    Private WithEvents btnSave As New Button With {.Text = "Save", .Dock = DockStyle.Left}
    Private WithEvents btnWorkbook As New Button With {.Text = "Workbook", .Dock = DockStyle.Left}
    Private ReadOnly lblStatus As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft}

    Public Sub New(ByVal connectionString As String, ByVal newTenantName As String)
        mstrConn = connectionString
        mstrNewName = newTenantName
        Text = "Evdavia VB controls"
        Size = New Size(640, 420)
        Dim bar As New Panel With {.Dock = DockStyle.Bottom, .Height = 32}
        bar.Controls.AddRange(New Control() {lblStatus, btnWorkbook, btnSave, btnAdd})
        grid.Dock = DockStyle.Fill
        Controls.Add(grid)
        Controls.Add(bar)
        ShowGrid()
    End Sub

    Private Sub ShowGrid()
        grid.Columns.Clear()
        grid.Datasource = New cTenant(mstrConn)
        grid.SaveMode = UcDataGrid.SaveModeType.AtSaveMethodCall
        grid.HighlightSelectedRow = True
        grid.AddColumn("Code", "Code", 100)
        grid.AddColumn("Name", "Name", 300)
        grid.RenderGrid()
    End Sub

    ''' <summary>
    ''' Adds a tenant named in the input box (or on the command line), saves the grid, then makes the
    ''' workbook.
    ''' </summary>
    Private Sub frmVbControls_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Dim cancelled As Boolean
        If mstrNewName = "" Then mstrNewName = ALGUIFunctions.ALInputBox("Name of the new tenant", "Branch office", Cancelled:=cancelled)
        If cancelled Or mstrNewName = "" Then Return
        grid.AddRow()
        grid.SetCellValue(grid.RowCount - 1, 0, "T" & grid.RowCount)
        grid.SetCellValue(grid.RowCount - 1, 1, mstrNewName)
        grid.SaveGrid()
        ShowGrid()
        MakeWorkbook()
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        grid.AddRow()
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        grid.SaveGrid()
        ShowGrid()
        lblStatus.Text = "Saved " & grid.RowCount & " tenants"
    End Sub

    Private Sub btnWorkbook_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnWorkbook.Click
        MakeWorkbook()
    End Sub

    Private Sub MakeWorkbook()
        Dim progress As New frmProBar(0, 4)
        progress.ProgressMessage = "Writing the tenant workbook"
        progress.CurVal = 1

        Dim tenants As New DataTable()
        tenants.Columns.Add("Code")
        tenants.Columns.Add("Name")
        For Each t As cTenant In New cTenant(mstrConn).GetListOf()
            tenants.Rows.Add(t.Code, t.Name)
        Next
        Dim excel As New MIMEBEX.ExcelOpenXML()
        Dim template As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Tenants.xltx")
        Dim book As String = excel.MakeWorkbookFromTemplate(template, Path.Combine(Path.GetTempPath(), "Tenants-" & Now.ToString("yyyyMMdd-HHmmss-fff")))
        progress.CurVal = 2

        Dim wb = excel.OpenWorkbook(book)
        Dim ws = wb.Sheets("Tenants")
        ws.CopyFromDataHolder(tenants, 2)
        ws.Range(ws.Cells(2, 1), ws.Cells(tenants.Rows.Count + 1, 2)).Name = "Tenants!TenantList"
        wb.BuiltinDocumentProperties.Item("Comments").Value = tenants.Rows.Count & " tenants"
        wb.Save()
        wb.Close()
        progress.CurVal = 3

        wb = excel.OpenWorkbook(book)
        Console.WriteLine("Workbook " & book & " (" & wb.BuiltinDocumentProperties.Item("Title").Value & ", " & wb.BuiltinDocumentProperties.Item("Comments").Value & ")")
        Dim list = wb.Application.Range("TenantList")
        Console.WriteLine("TenantList = " & wb.Names("TenantList").Value)
        ws = wb.Sheets("Tenants")
        For r As Integer = 1 To tenants.Rows.Count + 1
            Console.WriteLine(GetCellId(r, 1) & " " & ws.Cells(r, 1).Value & " | " & GetCellId(r, 2) & " " & ws.Cells(r, 2).Value)
        Next
        wb.Close()
        progress.CurVal = 4
        lblStatus.Text = tenants.Rows.Count & " tenants written to " & Path.GetFileName(book) & " and read back (" & list.Address & ")"
    End Sub

    Private Shared Function GetCellId(ByVal row As Integer, ByVal col As Integer) As String
        Return Chr(64 + col) & row
    End Function
End Class
