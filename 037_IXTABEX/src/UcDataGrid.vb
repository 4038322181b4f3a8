' Shows a list of CDataEntity records in an editable DataGridView and saves edits back to each
' record. The caller first describes columns with AddColumn and AddColumnExtender, then sets
' Datasource, then calls RenderGrid, which builds the layout, creates the columns, loads the
' records through GetListOf and fills the rows. Each grid row is tied to its record twice, by its
' position in garrRows and by its Tag, and every add, delete and sort keeps the two in step. With
' SaveMode left at AtCellEdit or set to Immediate, each cell change is written to the record's
' property through CallByName and saved at once. With AtSaveMethodCall, the edits stay in the grid
' until SaveGrid copies every cell back and saves every record.
Imports FENVELIN

Partial Public Class UcDataGrid
    Inherits UserControl

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'These are the defaults for the cell save mode
        genumSaveMode = SaveModeType.AtCellEdit
        ' The defaults are: saving on each cell edit, no row highlight, and a light grey highlight
        ' colour. gSelectedStyle is one shared style object, and HighlightColor later changes its
        ' BackColor in place.
        gBlnHighlightRow = False
        gColorRowColour = Color.FromArgb(224, 224, 224)
        gSelectedStyle = New DataGridViewCellStyle()
        gSelectedStyle.BackColor = gColorRowColour
        gIntLastRowIndex = 0
        'Add any initialization after the InitializeComponent() call.
    End Sub

#Region "WithEvents Template"

    Public Event RowIndexChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
    Public Event CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

    ''' <summary>
    ''' Created here but only added to the control's Controls in SetupDataColumns, so it stays
    ''' invisible until RenderGrid runs.
    ''' </summary>
    Private WithEvents thisDataGridView As New DataGridView

#End Region

#Region "Members"

    ''' <summary>
    ''' Template record: GetListOf supplies the rows, GetNewInstance supplies new ones, and
    ''' FieldPropertyMappings supplies the field sizes.
    ''' </summary>
    Private gcdentDatasource As CDataEntity
    ''' <summary>
    ''' Holds the CDataEntity behind each grid row in the same order, so garrRows(i) is the record
    ''' for grid row i. Every add and delete changes both lists together; a sort reorders it by
    ''' the record each row carries in its Tag.
    ''' </summary>
    Private garrRows As ArrayList
    ''' <summary>
    ''' Each column is an ArrayList built by GetColumnArray with 11 slots: 0 property name, 1
    ''' header, 2 width, 3 default value, 4 ColumnDataType, 5 read-only, 6 ColumnExtenderType, 7
    ''' dropdown data object, 8 data keys, 9 dropdown width, 10 maximum text length (-1 means no
    ''' limit).
    ''' </summary>
    Private glstColumns As New List(Of ArrayList)
    Private genumSaveMode As SaveModeType   'AtCellEdit | AtSaveMethodCall
    ''' <summary>
    ''' One collection per column, at the same index as glstColumns, filled from the loaded values.
    ''' Only AutoCompleteTextbox columns use theirs.
    ''' </summary>
    Private gLstDataCollections As List(Of AutoCompleteStringCollection)
    Private gBlnHighlightRow As Boolean
    Private gColorRowColour As Color
    Private gIntLastRowIndex As Integer
    Private gSelectedStyle As DataGridViewCellStyle
    ''' <summary>
    ''' Re-entry guard. While it is True, CellValueChanged returns at once, so the handler's own
    ''' writes and the initial fill are neither reformatted nor saved.
    ''' </summary>
    Private gBlnFormattingCell As Boolean
#End Region

#Region "Events"
    Public Event DataRenderProgress(ByVal Percent As Long)
    Public Event DataRenderComplete()
#End Region

#Region "Setup"

    ''' <summary>
    ''' Sizes the grid to the control and anchors all four sides so it resizes with the control. It
    ''' allows one selected cell at a time, starts editing on entry, and offers no new-row line, so
    ''' new rows only come through AddRow.
    ''' </summary>
    Private Sub SetupLayout()

        With thisDataGridView
            .Width = Me.Width
            .Height = Me.Height
            .Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
            .Name = "thisDataGridView"
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .CellBorderStyle = DataGridViewCellBorderStyle.Single
            .GridColor = Color.Black
            .RowHeadersVisible = False
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .MultiSelect = False
            .AllowUserToAddRows = False
            .EditMode = DataGridViewEditMode.EditOnEnter
        End With

        With thisDataGridView.ColumnHeadersDefaultCellStyle
            .BackColor = Color.CadetBlue
            .ForeColor = Color.White
            .Font = New Font(thisDataGridView.Font, FontStyle.Bold)
        End With
    End Sub

    ''' <summary>
    ''' Must run after Datasource is set: garrRows is loaded here and read by
    ''' SetupAutoCompleteCollections, which the columns need.
    ''' </summary>
    Private Sub SetupDataColumns()

        Me.Controls.Add(thisDataGridView)
        garrRows = Datasource.GetListOf
        ' Setting ColumnCount creates plain text columns. The loop below replaces the special ones
        ' in place.
        thisDataGridView.ColumnCount = ColumnCount
        SetupAutoCompleteCollections()

        With thisDataGridView
            Dim i As Integer
            For i = 0 To glstColumns.Count - 1
                'set up special column types 
                If glstColumns(i)(6) = ColumnExtenderType.DataListDropDown Then
                    Dim objColumnNew As New ComboBoxColumn(glstColumns(i)(7), glstColumns(i)(8), glstColumns(i)(9))
                    ' Each replacement removes and inserts at the same index i, so grid column i
                    ' keeps matching glstColumns(i) and the row values written later.
                    .Columns.RemoveAt(i)
                    .Columns.Insert(i, objColumnNew)
                End If
                If glstColumns(i)(6) = ColumnExtenderType.DatePickerDropDown Then
                    Dim objColumnNew As New CalendarColumn
                    .Columns.RemoveAt(i)
                    .Columns.Insert(i, objColumnNew)
                End If
                If glstColumns(i)(6) = ColumnExtenderType.AutoCompleteTextbox Then
                    Dim objColumnNew As New TextboxAutoColumn(gLstDataCollections(i), 0)
                    .Columns.RemoveAt(i)
                    .Columns.Insert(i, objColumnNew)
                End If
                If glstColumns(i)(6) = ColumnExtenderType.DateTimeDropDown Then
                    Dim objColumnNew As New DateTimeColumn(DateTimeColumn.DateTimeOptions.DateTimeBoth)
                    .Columns.RemoveAt(i)
                    .Columns.Insert(i, objColumnNew)
                End If
                If glstColumns(i)(6) = ColumnExtenderType.TimeTextbox Then
                    Dim objColumnNew As New DateTimeColumn(DateTimeColumn.DateTimeOptions.TimeOnly)
                    .Columns.RemoveAt(i)
                    .Columns.Insert(i, objColumnNew)
                End If
                If glstColumns(i)(6) = ColumnExtenderType.Checkbox Then
                    Dim objColumnNew As New CheckBoxColumn
                    .Columns.RemoveAt(i)
                    .Columns.Insert(i, objColumnNew)
                End If
                'if column was NOT a special extender type - it will at this point be a Textbox column (with optional DatepickerDropdown)
                .Columns(i).Name = glstColumns(i)(1)
                .Columns(i).Width = glstColumns(i)(2)
                .Columns(i).ReadOnly = glstColumns(i)(5)
            Next

        End With

        'set up size column for textboxes, if required 
        Dim p As Integer
        ' Copies each field's Size into slot 10 of the column whose property name matches. Columns
        ' without a matching mapping keep -1 and are never truncated.
        For p = 0 To Datasource.FieldPropertyMappings.GetUpperBound(0)
            Dim strFieldName As String = Datasource.FieldPropertyMappings(p).PropertyName
            Dim q As Integer
            For q = 0 To glstColumns.Count - 1
                If glstColumns(q)(0) = strFieldName Then
                    glstColumns(q)(10) = Datasource.FieldPropertyMappings(p).Size
                End If
            Next q
        Next p

    End Sub

    ''' <summary>
    ''' Works in two passes. The first reads every record's value for every column into a jagged
    ''' string array. The second walks each column down all rows and adds every value that is not
    ''' Nothing or empty to that column's collection. Duplicate values are each added.
    ''' </summary>
    Private Sub SetupAutoCompleteCollections()
        'convert ArrayList of ArrayLists to two-mensional string array (faster)
        Dim RowCount As Integer = garrRows.Count
        Dim ColCount As Integer = glstColumns.Count
        ' A VB array bound is the upper index, so this has RowCount + 1 slots. The extra slot is
        ' never filled or read.
        Dim arrValueArray(RowCount)() As String

        Dim currRow As CDataEntity
        Dim arrValues() As String
        Dim i As Integer
        For i = 0 To RowCount - 1
            ReDim arrValues(ColCount)
            arrValueArray(i) = arrValues
            currRow = garrRows(i)
            Dim j As Integer
            For j = 0 To ColCount - 1
                ' CallByName reads the property named in slot 0, and the result is stored as a
                ' String.
                arrValueArray(i)(j) = CallByName(currRow, glstColumns(j)(0), CallType.Get)
            Next j
        Next i
        'iterate through by columns to set up collections (this will be faster, but more complicated)
        gLstDataCollections = New List(Of AutoCompleteStringCollection)
        Dim j2 As Integer
        For j2 = 0 To ColCount - 1
            Dim objColl As New AutoCompleteStringCollection
            Dim i2 As Integer
            For i2 = 0 To RowCount - 1
                Dim strValue As Object = arrValueArray(i2)(j2)
                If Not (IsNothing(strValue) Or strValue = "") Then
                    objColl.Add(strValue.ToString)
                End If
            Next
            gLstDataCollections.Add(objColl)
            objColl = Nothing
        Next j2
    End Sub

    ''' <summary>
    ''' Clears the grid and adds one row per record, in garrRows order. Each row's Tag holds its
    ''' record so the Sorted handler can rebuild garrRows. The row values are property reads in
    ''' column order.
    ''' </summary>
    Private Sub PopulateDataGridView()
        Dim lngRows As Long = garrRows.Count
        thisDataGridView.Rows.Clear()
        ' Under Mono Rows.Add raises CellValueChanged for each value; like the formatting pass, the
        ' fill writes nothing back.
        gBlnFormattingCell = True
        Dim i As Integer
        For i = 0 To garrRows.Count - 1
            Dim rowCurr As CDataEntity = garrRows(i)
            Dim listRowValues As New List(Of String)
            Dim j As Integer
            For j = 0 To glstColumns.Count - 1
                listRowValues.Add(CallByName(rowCurr, glstColumns(j)(0), CallType.Get))
            Next
            thisDataGridView.Rows(thisDataGridView.Rows.Add(listRowValues.ToArray)).Tag = rowCurr
            ' Reports progress as a whole percentage. With 3 rows, i = 0 gives 33.33, which is
            ' stored as 33, and the last row gives 100. With no rows the loop never runs, so there
            ' is no division by zero.
            RaiseEvent DataRenderProgress(100 * ((i + 1) / lngRows))
        Next
        gBlnFormattingCell = False
        ' The current cell enters edit mode (EditOnEnter) while its row is still empty; its editing
        ' control takes the loaded value, so no empty text is committed over it later.
        thisDataGridView.RefreshEdit()
        thisDataGridView.Refresh()
        RaiseEvent DataRenderComplete()
    End Sub

    ''' <summary>
    ''' Slot 3 of each column, in column order, used both as a new row's cell values and as the
    ''' values AssignDefaults writes to the new record.
    ''' </summary>
    Private Function GetDefaultRowArray() As String()
        Dim arrValues As New List(Of String)
        Dim i As Integer
        For i = 0 To glstColumns.Count - 1
            arrValues.Add(glstColumns(i)(3))
        Next
        Return arrValues.ToArray
    End Function

#End Region

#Region "Grid Events"

    Private Sub thisDataGridView_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles thisDataGridView.CellBeginEdit
        ' Row indexes at or past RowCount have no record in garrRows. Editing them is cancelled
        ' and the user is told to use the Add button instead.
        If e.RowIndex + 1 > RowCount Then
            MessageBox.Show("Click on the Add button.", "Cannot Add", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Cleans up the new value and then, unless SaveMode is AtSaveMethodCall, stores it in the
    ''' record and saves it. Either way, it re-raises the event to the host.
    ''' </summary>
    Private Sub thisDataGridView_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles thisDataGridView.CellValueChanged
        ' Mono raises this event again for each value written back below, even an unchanged one;
        ' those nested calls have nothing left to do.
        If gBlnFormattingCell Then Exit Sub
        gBlnFormattingCell = True
        Dim cellCurr As DataGridViewCell = thisDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex)
        ' Truncates to the field size first, then normalises. With a limit of 5, "abcdefgh"
        ' becomes "abcde".
        Dim lngMaxSize As Long = CType(glstColumns(e.ColumnIndex)(10), Long)
        If Not lngMaxSize = -1 Then
            cellCurr.Value = Mid(cellCurr.Value, 1, lngMaxSize)
        End If
        ' Any value that cannot be converted falls back to 0 or today's date. For example, with
        ' NumDbl, "3.456" becomes "3.46" and "abc" becomes "0.00". CInt rounds halves to even, so
        ' "2.5" becomes "2". Text and CheckBox data types are left as entered.
        Select Case Columns(e.ColumnIndex)(4)
            Case ColumnDataType.NumInt
                Try
                    cellCurr.Value = CInt(cellCurr.Value).ToString("0")
                Catch ex As Exception
                    cellCurr.Value = CInt(0).ToString("0")
                End Try
            Case ColumnDataType.NumDbl
                Try
                    cellCurr.Value = CDbl(cellCurr.Value).ToString("0.00")
                Catch ex As Exception
                    cellCurr.Value = CDbl(0).ToString("0.00")
                End Try
            Case ColumnDataType.DateTime
                Try
                    cellCurr.Value = CDate(cellCurr.Value).ToShortDateString
                Catch ex As Exception
                    cellCurr.Value = Date.Today.ToShortDateString
                End Try
            Case ColumnDataType.DateTimeBoth
                Try
                    cellCurr.Value = CDate(cellCurr.Value).ToString("yyyy/MM/dd HH:mm:ss")
                Catch ex As Exception
                    cellCurr.Value = Date.Today.ToString("yyyy/MM/dd HH:mm:ss")
                End Try
            Case ColumnDataType.TimeOnly
                Try
                    cellCurr.Value = CDate(cellCurr.Value).ToString("HH:mm:ss")
                Catch ex As Exception
                    cellCurr.Value = Date.Today.ToString("HH:mm:ss")
                End Try
        End Select
        Select Case Columns(e.ColumnIndex)(6)
            Case ColumnExtenderType.DataListDropDown
                Dim DataKeys As ArrayList = Columns(e.ColumnIndex)(8)
                ' Only when two data keys were given (see GetDataKeysArray). A chosen entry such
                ' as "AB - Alpha" is cut back to "AB", the text before the first " - ".
                If DataKeys.Count > 1 Then
                    'If this value is selected from a dropdown of ShortLookup value - display only the ShortLookup
                    Dim strCurrValue As String = cellCurr.Value
                    If Not IsNothing(strCurrValue) Then
                        Dim intPos As Integer = strCurrValue.IndexOf(" - ")
                        If intPos >= 0 Then
                            cellCurr.Value = Mid(strCurrValue, 1, intPos)
                        End If
                    End If
                End If
        End Select
        ' The guard is cleared before the write-back, so the record gets the final cleaned value.
        gBlnFormattingCell = False
        If SaveMode <> SaveModeType.AtSaveMethodCall Then
            Dim objCurrRow As CDataEntity = garrRows(e.RowIndex)
            ' A cell holding Nothing is stored as an empty string. Both AtCellEdit and Immediate
            ' take this path.
            CallByName(objCurrRow, glstColumns(e.ColumnIndex)(0), CallType.Set, IIf(thisDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Is Nothing, "", thisDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value))
            objCurrRow.Save()
        End If
        RaiseEvent CellValueChanged(sender, New DataGridViewCellEventArgs(e.ColumnIndex, e.RowIndex))
    End Sub

    Private Sub thisDataGridView_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles thisDataGridView.CellEndEdit
    End Sub

    ''' <summary>
    ''' The context menu is attached only to the cell being entered and removed again in CellLeave,
    ''' so a right-click offers Edit for the current cell only.
    ''' </summary>
    Private Sub thisDataGridView_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles thisDataGridView.CellEnter
        thisDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).ContextMenuStrip = ContextMenuStripMain
    End Sub

    Private Sub thisDataGridView_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles thisDataGridView.CellLeave
        thisDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).ContextMenuStrip = Nothing
    End Sub

    ''' <summary>
    ''' Changes only what is displayed, never the cell's stored Value. Numeric columns are
    ''' right-aligned, and an empty or invalid value shows as 0, 0.00 or today's date.
    ''' </summary>
    Private Sub thisDataGridView_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles thisDataGridView.CellFormatting
        Select Case Columns(e.ColumnIndex)(4)
            Case ColumnDataType.NumInt
                e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Try
                    e.Value = CInt(e.Value).ToString("0")
                Catch ex As Exception
                    e.Value = CInt(0).ToString("0")
                End Try
            Case ColumnDataType.NumDbl
                e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Try
                    e.Value = CDbl(e.Value).ToString("0.00")
                Catch ex As Exception
                    e.Value = CDbl(0).ToString("0.00")
                End Try
            Case ColumnDataType.DateTime
                Try
                    e.Value = CDate(e.Value).ToShortDateString
                Catch ex As Exception
                    e.Value = Date.Today.ToShortDateString
                End Try
            Case ColumnDataType.DateTimeBoth
                Try
                    e.Value = CDate(e.Value).ToString("yyyy/MM/dd HH:mm:ss")
                Catch ex As Exception
                    e.Value = Date.Today.ToString("yyyy/MM/dd HH:mm:ss")
                End Try
            Case ColumnDataType.TimeOnly
                Try
                    e.Value = CDate(e.Value).ToString("HH:mm:ss")
                Catch ex As Exception
                    e.Value = Date.Today.ToString("HH:mm:ss")
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Forwards row changes to the host as RowIndexChanged, carrying the row object rather than its
    ''' index.
    ''' </summary>
    Private Sub thisDataGridView_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles thisDataGridView.RowEnter
        RaiseEvent RowIndexChanged(sender, New DataGridViewRowEventArgs(thisDataGridView.Rows(e.RowIndex)))
    End Sub

    Private Sub thisDataGridView_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles thisDataGridView.SelectionChanged
        If (gBlnHighlightRow = True) Then
            If (thisDataGridView.Rows.Count > 0) Then
                ' All highlighted rows share gSelectedStyle, and RowLeave sets the row's style
                ' back to Nothing, so only the current row stays coloured.
                thisDataGridView.CurrentRow.DefaultCellStyle = gSelectedStyle
            End If
        End If
    End Sub

    Private Sub thisDataGridView_RowLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles thisDataGridView.RowLeave
        If gBlnHighlightRow = True Then
            thisDataGridView.Rows(e.RowIndex).DefaultCellStyle = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Sorting moves grid rows but not garrRows. Writing each row's Tag record back at its new
    ''' index makes garrRows(i) match grid row i again.
    ''' </summary>
    Private Sub thisDataGridView_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles thisDataGridView.Sorted
        If (gBlnHighlightRow = True) Then
            thisDataGridView.CurrentRow.DefaultCellStyle = gSelectedStyle
        End If
        For Each rowCurr As DataGridViewRow In thisDataGridView.Rows
            garrRows(rowCurr.Index) = rowCurr.Tag
        Next
    End Sub

#End Region

#Region "Data Management"

    ''' <summary>
    ''' Writes each column's default value into the matching property of the record, in column
    ''' order. The index into glstColumns matches because GetDefaultRowArray builds the values in
    ''' that same order.
    ''' </summary>
    Private Sub AssignDefaults(ByRef objEntity As CDataEntity)
        Dim arrValues() As String = GetDefaultRowArray()
        Dim i As Integer
        For i = 0 To arrValues.GetUpperBound(0)
            CallByName(objEntity, glstColumns(i)(0), CallType.Set, arrValues(i))
        Next
    End Sub

    ''' <summary>
    ''' Builds one column description in the 11-slot layout described at glstColumns. The extender
    ''' slots start empty and the size slot starts at -1, meaning no truncation until
    ''' SetupDataColumns fills it from the field mappings.
    ''' </summary>
    Private Function GetColumnArray(ByVal PropertyName As String, Optional ByVal DisplayName As String = "", Optional ByVal ColumnWidth As Integer = 100, Optional ByVal DefaultValue As String = "", Optional ByVal DataType As ColumnDataType = ColumnDataType.Text, Optional ByVal IsReadonly As Boolean = False) As ArrayList
        Dim arrColumn As New ArrayList
        If DisplayName = "" Then
            ' An empty header falls back to the property name.
            DisplayName = PropertyName
        End If
        arrColumn.Add(PropertyName)
        arrColumn.Add(DisplayName)
        arrColumn.Add(ColumnWidth)
        arrColumn.Add(DefaultValue)
        arrColumn.Add(DataType)
        arrColumn.Add(IsReadonly)
        arrColumn.Add(ColumnExtenderType.None)
        arrColumn.Add(Nothing)
        arrColumn.Add(Nothing)
        arrColumn.Add(0)
        arrColumn.Add(-1)
        Return arrColumn
    End Function

    ''' <summary>
    ''' Appends the record to garrRows and the grid together, so the new row's index is the same in
    ''' both. The record then gets the column defaults, and it is saved at once unless SaveMode is
    ''' AtSaveMethodCall.
    ''' </summary>
    Private Sub DoAddRow(ByRef DataObject As CDataEntity)
        garrRows.Add(DataObject)
        thisDataGridView.Rows(thisDataGridView.Rows.Add(GetDefaultRowArray)).Tag = DataObject
        AssignDefaults(DataObject)
        If SaveMode <> SaveModeType.AtSaveMethodCall Then
            DataObject.Save()
        End If
    End Sub

    ''' <summary>
    ''' Expects a current row and cell when called, since their indexes are read before any check.
    ''' The record is taken from the first selected cell's row.
    ''' </summary>
    Private Sub DoDeleteRow()
        Dim intRow As Integer = thisDataGridView.CurrentRow.Index
        Dim intColumn As Integer = thisDataGridView.CurrentCell.ColumnIndex
        If thisDataGridView.SelectedCells.Count > 0 Then
            Dim objCurr As CDataEntity = garrRows(thisDataGridView.SelectedCells(0).RowIndex)
            ' A record with no ID is removed from the grid and the list without calling
            ' DeleteCurrent.
            If Not IsNothing(objCurr.ID) Then
                objCurr.DeleteCurrent()
            End If
            ' The grid row goes first: under Mono removing it raises CellValueChanged and
            ' CellBeginEdit, which must still find each row's own record in garrRows.
            thisDataGridView.Rows.RemoveAt(thisDataGridView.SelectedCells(0).RowIndex)
            ' Removes the record by reference, not by index, so it does not matter that the grid
            ' row is already gone.
            garrRows.Remove(objCurr)
        End If
        thisDataGridView.Refresh()
        'added to correct problems encountered following deletion of the last record in a datagridview
        'the Selection Changed and RowEnter events requires that the CurrentCell or CurrentRow not be null (throws exception)
        'and the CellValueChanged event expects at least an e.RowIndex of zero (negative throws exception)
        If thisDataGridView.Rows.Count > 0 Then
            intRow = thisDataGridView.CurrentRow.Index
            intColumn = thisDataGridView.CurrentCell.ColumnIndex
            RaiseEvent CellValueChanged(thisDataGridView, New DataGridViewCellEventArgs(intColumn, intRow))
            RaiseEvent RowIndexChanged(thisDataGridView, New DataGridViewRowEventArgs(thisDataGridView.CurrentRow))
        Else
            ' Column and row -1 tell the host that no rows remain.
            RaiseEvent CellValueChanged(thisDataGridView, New DataGridViewCellEventArgs(-1, -1))
        End If
    End Sub

#End Region

#Region "ContextMenu"
    Private Sub EditToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem.Click
        ' Passing True selects the cell's whole text as editing begins.
        thisDataGridView.BeginEdit(True)
    End Sub

#End Region

#Region "Properties"

    Public Property Datasource() As CDataEntity
        Get
            Return gcdentDatasource
        End Get
        Set(ByVal Value As CDataEntity)
            gcdentDatasource = Value
        End Set
    End Property

    ''' <summary>
    ''' Each entry uses the slot layout built by GetColumnArray. Assigning a new list replaces all
    ''' column definitions and should happen before RenderGrid.
    ''' </summary>
    Public Property Columns() As List(Of ArrayList)
        Get
            Return glstColumns
        End Get
        Set(ByVal Value As List(Of ArrayList))
            glstColumns = Value
        End Set
    End Property

    Public ReadOnly Property ColumnCount() As Integer
        Get
            Return glstColumns.Count
        End Get
    End Property

    ''' <summary>
    ''' Reads garrRows, which only exists after RenderGrid has loaded the records.
    ''' </summary>
    Public ReadOnly Property RowCount() As Integer
        Get
            Return garrRows.Count
        End Get
    End Property

    ''' <summary>
    ''' Read on every cell change, add and SetCellValue, so changing it while editing takes effect
    ''' from the next change on.
    ''' </summary>
    Public Property SaveMode() As SaveModeType
        Get
            Return genumSaveMode
        End Get
        Set(ByVal Value As SaveModeType)
            genumSaveMode = Value
        End Set
    End Property

    Public Property HighlightSelectedRow() As Boolean
        Get
            Return gBlnHighlightRow
        End Get
        Set(ByVal value As Boolean)
            gBlnHighlightRow = value
        End Set
    End Property

    ''' <summary>
    ''' Updates the shared style object in place, so rows already using it change colour too.
    ''' </summary>
    Public Property HighlightColor() As Color
        Get
            Return gColorRowColour
        End Get
        Set(ByVal value As Color)
            gColorRowColour = value
            gSelectedStyle.BackColor = gColorRowColour
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Does nothing beyond hiding the message label and the border when no Datasource is set.
    ''' Otherwise it runs the setup steps in the order they need: layout, then columns and records,
    ''' then rows.
    ''' </summary>
    Public Sub RenderGrid()
        Application.EnableVisualStyles()
        LabMessage.Visible = False
        Me.BorderStyle = BorderStyle.None
        If Not IsNothing(Datasource) Then 'if Datasource was nothing dont proceed
            SetupLayout()
            SetupDataColumns()
            PopulateDataGridView()
        End If
    End Sub

    ''' <summary>
    ''' The new record comes from the data source template's GetNewInstance.
    ''' </summary>
    Public Sub AddRow()
        DoAddRow(gcdentDatasource.GetNewInstance)
    End Sub
    Public Sub AddRow(ByRef NewRowObject As CDataEntity)
        DoAddRow(NewRowObject)
    End Sub

    Public Sub AddColumn(ByVal PropertyName As String, _
            Optional ByVal DisplayName As String = "", _
            Optional ByVal ColumnWidth As Integer = 100, _
            Optional ByVal DefaultValue As String = "", _
            Optional ByVal DataType As ColumnDataType = ColumnDataType.Text, _
            Optional ByVal IsReadonly As Boolean = False)
        ' Columns are added in call order, and that order sets both the grid column order and the
        ' value order used everywhere else.
        Columns.Add(GetColumnArray(PropertyName, DisplayName, ColumnWidth, DefaultValue, DataType, IsReadonly))
    End Sub

    ''' <summary>
    ''' With Silent, the row is deleted without asking. Otherwise the question defaults to No. The
    ''' dialog result is compared with MsgBoxResult.Yes, which has the same value as
    ''' DialogResult.Yes.
    ''' </summary>
    Public Sub DeleteSelectedRow(Optional ByVal Silent As Boolean = False, Optional ByVal MessageText As String = "Delete this Item?", Optional ByVal MessageHeader As String = "Delete Row")
        Dim intResult As Integer
        If Not Silent Then
            intResult = MessageBox.Show(MessageText, MessageHeader, _
                MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        End If
        If Silent Or intResult = MsgBoxResult.Yes Then
            DoDeleteRow()
        End If
    End Sub

    ''' <summary>
    ''' Always asks before deleting, using the given text.
    ''' </summary>
    Public Sub DeleteSelectedRow(ByVal MessageBoxText As String, Optional ByVal MessageBoxHeaderText As String = "Delete Row")
        Dim intResult As Integer = MessageBox.Show(MessageBoxText, MessageBoxHeaderText, _
            MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If intResult = MsgBoxResult.Yes Then
            DoDeleteRow()
        End If
    End Sub

    ''' <summary>
    ''' Marks the first column whose property name matches. A name that matches no column changes
    ''' nothing. Grid column types are only built in SetupDataColumns, so this must be called before
    ''' RenderGrid to affect how the column looks.
    ''' </summary>
    Public Sub AddColumnExtender(ByVal ColumnName As String, ByVal ExtenderType As UcDataGrid.ColumnExtenderType, Optional ByRef DataObject As CDataEntity = Nothing, Optional ByVal DataKeys As ArrayList = Nothing, Optional ByVal ExtenderWidth As Integer = -1)
        Dim i As Integer
        For i = 0 To Columns.Count - 1
            If Columns(i)(0) = ColumnName Then
                Columns(i)(6) = ExtenderType
                If ExtenderType = ColumnExtenderType.DataListDropDown Then
                    Columns(i)(7) = DataObject
                    Columns(i)(8) = DataKeys
                    Columns(i)(9) = ExtenderWidth
                End If
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns one key, or two when a display key is given. Two keys turn on the " - " trimming in
    ''' CellValueChanged.
    ''' </summary>
    Public Function GetDataKeysArray(ByVal PrimaryDataKey As String, Optional ByVal DisplayDataKey As String = "") As ArrayList
        Dim arrDataKeys As New ArrayList
        arrDataKeys.Add(PrimaryDataKey)
        If Not DisplayDataKey = "" Then
            arrDataKeys.Add(DisplayDataKey)
        End If
        Return arrDataKeys
    End Function

    ''' <summary>
    ''' Deletes the record first, then removes its grid row and its garrRows entry at the same
    ''' index, so both lists stay aligned.
    ''' </summary>
    Public Sub DeleteRecord(ByVal RowId As Integer)
        'Indexes past the last record (such as a grid's new-row slot) have no record in garrRows
        If RowId < garrRows.Count Then
            Dim objData As CDataEntity = garrRows(RowId)
            objData.DeleteCurrent()
            thisDataGridView.Rows.RemoveAt(RowId)
            garrRows.RemoveAt(RowId)
        End If
    End Sub

    ''' <summary>
    ''' Copies every cell of every grid row into its record's property, with Nothing stored as an
    ''' empty string, and saves each record. It relies on grid row i still matching garrRows(i). In
    ''' AtCellEdit it throws, and in Immediate it matches neither branch and returns.
    ''' </summary>
    Public Sub SaveGrid()
        If SaveMode = SaveModeType.AtSaveMethodCall Then
            Dim i As Integer
            For i = 0 To thisDataGridView.RowCount - 1
                Dim cbrCurrent As CDataEntity = garrRows(i)
                'Iterate though Columns and bind all data (names were added when Column info was)
                Dim j As Integer
                For j = 0 To thisDataGridView.ColumnCount - 1
                    CallByName(cbrCurrent, glstColumns(j)(0), CallType.Set, IIf(thisDataGridView.Rows(i).Cells(j).Value Is Nothing, "", thisDataGridView.Rows(i).Cells(j).Value))
                Next
                cbrCurrent.Save()
            Next
        ElseIf SaveMode = SaveModeType.AtCellEdit Then
            Throw New Exception("The SaveGrid Method should Not be called in AtCellEdit Save Mode.")
        End If
    End Sub

    ''' <summary>
    ''' Adds every non-empty cell in the column and throws on the first value that is not numeric.
    ''' The sum is formatted to two decimals and converted back, so a total of 3.456 is returned as
    ''' 3.46.
    ''' </summary>
    Public Function GetTotal(ByVal ColumnIndex As Integer) As Double
        Dim total As Double = 0
        Dim i As Integer
        For i = 0 To thisDataGridView.Rows.Count - 1
            Dim valCurr As Object = thisDataGridView.Rows(i).Cells(ColumnIndex).Value
            If Not IsNothing(valCurr) Then
                If IsNumeric(valCurr) Then
                    Dim num As Double = CType(valCurr, Double)
                    total += num
                    num = Nothing
                Else
                    Throw New Exception("You Cannot Total a field that is Not Numeric")
                End If
            End If
            valCurr = Nothing
        Next i
        Return Format(total, "0.00")
    End Function

    ''' <summary>
    ''' Returns the stored cell value converted to String, not the formatted text the grid shows.
    ''' </summary>
    Public Function GetCellValue(ByVal RowIndex As Integer, ByVal ColumnIndex As Integer) As String
        Return thisDataGridView.Rows(RowIndex).Cells(ColumnIndex).Value
    End Function

    ''' <summary>
    ''' Setting the cell also raises the grid's CellValueChanged, which normalises and, when saving
    ''' per edit, saves. The lines below then write NewValue to the property exactly as passed.
    ''' </summary>
    Public Sub SetCellValue(ByVal RowIndex As Integer, ByVal ColumnIndex As Integer, ByVal NewValue As String)
        thisDataGridView.Rows(RowIndex).Cells(ColumnIndex).Value = NewValue
        If SaveMode <> SaveModeType.AtSaveMethodCall Then
            Dim objCurrRow As CDataEntity = garrRows(RowIndex)
            CallByName(objCurrRow, glstColumns(ColumnIndex)(0), CallType.Set, NewValue)
            objCurrRow.Save()
        End If
    End Sub
#End Region

#Region "Enumerations"

    ''' <summary>
    ''' The first two values choose when edits reach the records. Immediate and Overwrite share the
    ''' value 2, so they behave like AtCellEdit everywhere except SaveGrid.
    ''' </summary>
    Public Enum SaveModeType
        AtCellEdit
        AtSaveMethodCall
        ' The names the callers in other parts use: each edit is saved at once, as in AtCellEdit, and
        ' SaveGrid, which their Save buttons call, has nothing left to save.
        Immediate = 2
        Overwrite = Immediate
    End Enum

    ''' <summary>
    ''' Chooses how CellValueChanged and CellFormatting convert and show a column's values. The
    ''' extra names are aliases, so for example RInt is the same value as NumInt.
    ''' </summary>
    Public Enum ColumnDataType
        Text
        NumInt
        NumDbl
        DateTime
        DateTimeBoth
        TimeOnly
        CheckBox
        ' The names the callers in other parts use for the same data types.
        [STRING] = Text
        RString = Text
        RInt = NumInt
        RDate = DateTime
    End Enum

    ''' <summary>
    ''' Selects which grid column class SetupDataColumns puts in place of the default text column.
    ''' None keeps the text column.
    ''' </summary>
    Public Enum ColumnExtenderType
        None
        DataListDropDown
        DatePickerDropDown
        AutoCompleteTextbox
        DateTimeDropDown
        TimeTextbox
        Checkbox
    End Enum

#End Region

End Class
