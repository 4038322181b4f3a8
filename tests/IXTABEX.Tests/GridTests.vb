<Collection("Repository")>
Public Class GridTests
    Private ReadOnly conn As String = RepositoryFixture.ConnectionString

    Private Function NewTenant(ByVal code As String, ByVal name As String) As cTenant
        Dim t As New cTenant(conn)
        t.Code = code
        t.Name = name
        t.Save()
        Return t
    End Function

    Private Function Loaded(ByVal id As Long) As cTenant
        Dim t As New cTenant(conn)
        Assert.True(t.GetByID(id))
        Return t
    End Function

    Private Function Codes() As String
        Return String.Join(",", New cTenant(conn).GetListOf().Cast(Of cTenant)().Select(Function(x) x.Code))
    End Function

    Private Function NewGrid(ByVal mode As UcDataGrid.SaveModeType) As UcDataGrid
        Dim grid As New UcDataGrid()
        grid.Datasource = New cTenant(conn)
        grid.SaveMode = mode
        grid.AddColumn("Code", "Code", 80, "NEW")
        grid.AddColumn("Name", "Name", 200, "", UcDataGrid.ColumnDataType.STRING)
        grid.RenderGrid()
        Return grid
    End Function

    Private Function Dgv(ByVal grid As UcDataGrid) As DataGridView
        Return CType(grid.GetType().GetProperty("thisDataGridView", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(grid, Nothing), DataGridView)
    End Function

    ''' <summary>A tenant whose mappings carry field sizes: code 4, name 6.</summary>
    Private Class SizedTenant
        Inherits cTenant
        Public Sub New(ByVal conn As String)
            MyBase.New(conn)
        End Sub
        Protected Overrides Sub SetFieldPropertyMappings()
            AddFieldPropertyMap("code", "Code", CData.SQLFormatEnum.eVarChar, 4)
            AddFieldPropertyMap("name", "Name", CData.SQLFormatEnum.eVarChar, 6)
        End Sub
    End Class

    Private Function RowOf(ByVal grid As UcDataGrid, ByVal code As String) As Integer
        For i As Integer = 0 To grid.RowCount - 1
            If grid.GetCellValue(i, 0) = code Then Return i
        Next
        Throw New Exception("No row " & code)
    End Function

    <Fact>
    Public Sub SaveGrid_WritesEditedCellsAndAddedRowsToTheirRecords()
        Dim t = NewTenant("GRID1", "Before")
        Dim grid = NewGrid(UcDataGrid.SaveModeType.AtSaveMethodCall)
        Dim rows As Integer = grid.RowCount

        grid.SetCellValue(RowOf(grid, "GRID1"), 1, "After")
        grid.AddRow()
        grid.SetCellValue(rows, 0, "GRID2")
        grid.SetCellValue(rows, 1, "Added")
        Assert.Equal("Before", Loaded(t.ID).Name)
        grid.SaveGrid()

        Assert.Equal("After", Loaded(t.ID).Name)
        Dim reread = NewGrid(UcDataGrid.SaveModeType.AtSaveMethodCall)
        Assert.Equal(rows + 1, reread.RowCount)
        Assert.Equal("Added", reread.GetCellValue(RowOf(reread, "GRID2"), 1))
    End Sub

    <Fact>
    Public Sub AtCellEdit_SavesEachEditAtOnce_AndRefusesSaveGrid()
        Dim t = NewTenant("CELL1", "Before")
        Dim grid = NewGrid(UcDataGrid.SaveModeType.AtCellEdit)

        grid.SetCellValue(RowOf(grid, "CELL1"), 1, "Edited")

        Assert.Equal("Edited", Loaded(t.ID).Name)
        Assert.Throws(Of Exception)(Sub() grid.SaveGrid())
    End Sub

    <Fact>
    Public Sub SavingAgainAfterARefill_KeepsEveryValue()
        NewTenant("KEEP1", "Kept")
        Dim before = Codes()
        Using f As New Form()
            Dim grid = NewGrid(UcDataGrid.SaveModeType.AtSaveMethodCall)
            f.Controls.Add(grid)
            f.Show()
            grid.RenderGrid()
            ' Leaving the grid (as for the Save button) commits the current cell's editing text.
            Dgv(grid).EndEdit()
            grid.SaveGrid()
        End Using
        Assert.Equal(before, Codes())
    End Sub

    <Fact>
    Public Sub NumberColumns_KeepWholeNumbers()
        Dim grid As New UcDataGrid()
        grid.Datasource = New cTenant(conn)
        grid.SaveMode = UcDataGrid.SaveModeType.AtSaveMethodCall
        grid.AddColumn("Code", "Code", 80, "", UcDataGrid.ColumnDataType.RInt)
        grid.AddColumn("Name")
        grid.RenderGrid()
        Dim rows As Integer = grid.RowCount
        grid.AddRow()
        grid.AddRow()

        grid.SetCellValue(rows, 0, "2.5")
        grid.SetCellValue(rows + 1, 0, "abc")

        Assert.Equal("2", grid.GetCellValue(rows, 0))
        Assert.Equal("0", grid.GetCellValue(rows + 1, 0))
    End Sub

    <Fact>
    Public Sub EveryMappedColumnTakesItsSize_AndANewRecordEveryDefault()
        Dim grid As New UcDataGrid()
        grid.Datasource = New SizedTenant(conn)
        grid.SaveMode = UcDataGrid.SaveModeType.AtSaveMethodCall
        grid.AddColumn("Code", "Code", 80, "NEW")
        grid.AddColumn("Name", "Name", 200, "New tenant")
        grid.RenderGrid()
        Dim added As New cTenant(conn)
        grid.AddRow(added)

        grid.SetCellValue(grid.RowCount - 1, 0, "ABCDEFGH")
        grid.SetCellValue(grid.RowCount - 1, 1, "Headquarters")

        Assert.Equal("New tenant", added.Name)
        Assert.Equal("ABCD", grid.GetCellValue(grid.RowCount - 1, 0))
        Assert.Equal("Headqu", grid.GetCellValue(grid.RowCount - 1, 1))
    End Sub

    <Fact>
    Public Sub Deletes_TakeTheChosenRowAndItsRecord_AndLeaveTheNext()
        Dim t1 = NewTenant("DEL1", "One")
        Dim t2 = NewTenant("DEL2", "Two")
        Dim t3 = NewTenant("DEL3", "Three")
        NewTenant("DEL4", "Four")
        Using f As New Form()
            Dim grid = NewGrid(UcDataGrid.SaveModeType.Immediate)
            f.Controls.Add(grid)
            f.Show()
            Dgv(grid).CurrentCell = Dgv(grid).Rows(RowOf(grid, "DEL1")).Cells(0)

            grid.DeleteSelectedRow(True)
            Assert.False(New cTenant(conn).GetByID(t1.ID))
            Assert.Equal("DEL2/Two", Loaded(t2.ID).Code & "/" & Loaded(t2.ID).Name)

            Dgv(grid).CurrentCell = Dgv(grid).Rows(RowOf(grid, "DEL2")).Cells(0)
            grid.DeleteRecord(RowOf(grid, "DEL2"))
            Dim rows As Integer = grid.RowCount
            grid.DeleteRecord(rows - 1)
            Assert.Equal(rows - 1, grid.RowCount)
            Assert.Equal(rows - 1, New cTenant(conn).GetListOf().Count)
        End Using

        Assert.False(New cTenant(conn).GetByID(t2.ID))
        Assert.Equal("DEL3/Three", Loaded(t3.ID).Code & "/" & Loaded(t3.ID).Name)
    End Sub

    <Fact>
    Public Sub EditingANewRowsCheckBoxCell_OpensItsEditor()
        Using f As New Form()
            Dim grid As New UcDataGrid()
            grid.Datasource = New cTenant(conn)
            grid.SaveMode = UcDataGrid.SaveModeType.AtSaveMethodCall
            grid.AddColumn("Code", "Code", 80, "NEW")
            grid.AddColumn("Name")
            grid.AddColumnExtender("Name", UcDataGrid.ColumnExtenderType.Checkbox)
            grid.RenderGrid()
            f.Controls.Add(grid)
            f.Show()
            grid.AddRow()

            Dgv(grid).CurrentCell = Dgv(grid).Rows(grid.RowCount - 1).Cells(1)

            Assert.False(CType(Dgv(grid).EditingControl, CheckBox).Checked)
        End Using
    End Sub

    <Fact>
    Public Sub DataEntitySelector_GivesBackTheRecordChosenByID()
        NewTenant("PICK1", "One")
        Dim chosen = NewTenant("PICK2", "Two")
        Using f As New Form()
            Dim selector As New ucDataEntitySelector(New cTenant(conn))
            f.Controls.Add(selector)
            f.Show()

            selector.SelectedObjectID = chosen.ID

            Assert.Equal(chosen.ID, selector.SelectedObjectID)
        End Using
    End Sub

    <Fact>
    Public Sub AfterASort_EditsAndSaveGoToEachRowsOwnRecord()
        Dim a = NewTenant("SORTA", "First")
        Dim b = NewTenant("SORTB", "Second")
        Dim grid = NewGrid(UcDataGrid.SaveModeType.AtSaveMethodCall)
        Dgv(grid).Sort(Dgv(grid).Columns(0), ComponentModel.ListSortDirection.Descending)

        grid.SetCellValue(RowOf(grid, "SORTA"), 1, "Renamed")
        grid.SaveGrid()

        Assert.Equal("SORTA/Renamed", Loaded(a.ID).Code & "/" & Loaded(a.ID).Name)
        Assert.Equal("SORTB/Second", Loaded(b.ID).Code & "/" & Loaded(b.ID).Name)
    End Sub
End Class
