Option Explicit On

Imports System.Reflection.MemberInfo
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports <xmlns="http://schemas.openxmlformats.org/spreadsheetml/2006/main">

Public Class Worksheet

    ''' <summary>
    ''' Cached XML of the sheet part. It is loaded on the first access to SheetXDoc and then shared
    ''' by every read, edit and Save until the object is discarded.
    ''' </summary>
    Private mxdocSheet As XDocument
    ''' <summary>
    ''' Relationship id of the sheet part inside the workbook part. It is used to load and save the
    ''' XML and is also the source of Index.
    ''' </summary>
    Private mstrSheetRelID As String
    Private mstrName As String

    Private mobjWB As Workbook
    Private mobjNames As Names  '==== Holding all NAME elements for this worksheet

    Private mobjCell As Cell  '==== the cell whose ValueGet is being answered

    ''' <summary>
    ''' Strips the "rId" prefix from the relationship id and converts the remaining text to Integer.
    ''' For example, "rId3" gives 3. The value follows the relationship id, not the sheet's tab
    ''' order.
    ''' </summary>
    Public ReadOnly Property Index() As Integer
        Get
            Return Replace(mstrSheetRelID, "rId", "")
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return mstrName
        End Get
    End Property

#Region "Used Range"

    ''' <summary>
    ''' Returns the smallest r attribute among the row elements, compared as Long, or 0 when
    ''' sheetData has no rows. The three sibling functions below work the same way and feed
    ''' UsedRange.
    ''' </summary>
    Private Function GetFirstRowIndex() As Long
        Dim longResult As Long = 0
        Dim firstRow = (From node In Me.SheetXDoc.<worksheet>.<sheetData>.<row> Select New With {.node = node, .iRowNr = CType(node.@r.ToString, Long)}).OrderBy(Function(n) n.iRowNr).FirstOrDefault
        If firstRow IsNot Nothing Then
            longResult = firstRow.iRowNr
        End If
        Return longResult
    End Function

    Private Function GetFirstColIndex() As Long
        Dim longResult As Long = 0
        ' Orders every c element in the sheet by the column number of the letter part of its
        ' reference (for "C5" that is "C"), keeps the lowest, and recomputes that number from its
        ' reference. The result is 0 when there are no cells.
        Dim firstCell = (From node In Me.SheetXDoc.<worksheet>.<sheetData>.<row>.<c> Select New With {.node = node, .iCellNr = CType(GetIntFromColumnName(GetAlphaPart(node.@r.ToString)), Long)}).OrderBy(Function(n) n.iCellNr).FirstOrDefault
        If firstCell IsNot Nothing Then
            Dim strCol As String = GetAlphaPart(CType(firstCell.node.@r.ToString, String))
            longResult = GetIntFromColumnName(strCol)
        End If
        Return longResult
    End Function

    Private Function GetLastRowIndex() As Long
        Dim longResult As Long = 0
        ' Same as GetFirstRowIndex but sorted descending, so the largest row number is returned
        ' despite the variable name.
        Dim firstRow = (From node In Me.SheetXDoc.<worksheet>.<sheetData>.<row> Select New With {.node = node, .iRowNr = CType(node.@r.ToString, Long)}).OrderByDescending(Function(n) n.iRowNr).FirstOrDefault
        If firstRow IsNot Nothing Then
            longResult = firstRow.iRowNr
        End If
        Return longResult
    End Function

    Private Function GetLastColIndex() As Long
        Dim longResult As Long = 0
        ' Mirror of GetFirstColIndex with descending order, returning the highest column number
        ' used in any row.
        Dim firstCell = (From node In Me.SheetXDoc.<worksheet>.<sheetData>.<row>.<c> Select New With {.node = node, .iCellNr = CType(GetIntFromColumnName(GetAlphaPart(node.@r.ToString)), Long)}).OrderByDescending(Function(n) n.iCellNr).FirstOrDefault
        If firstCell IsNot Nothing Then
            Dim strCol As String = GetAlphaPart(CType(firstCell.node.@r.ToString, String))
            longResult = GetIntFromColumnName(strCol)
        End If
        Return longResult
    End Function

    ''' <summary>
    ''' Returns Range of actual used rows and columns of current worksheet
    ''' </summary>
    ''' <value>new Range object</value>
    ''' <returns>Range object</returns>
    ''' <remarks>not tested yet (22.05.2010)</remarks>
    Public ReadOnly Property UsedRange() As Range
        Get
            ' Corners come from four independent scans. The top-left column and the top-right
            ' column may come from different rows. On a sheet with no rows, all four values are 0.
            Return Me.Range(New Cell(GetFirstRowIndex, GetFirstColIndex), New Cell(GetLastRowIndex, GetLastColIndex))
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Get/Set if Worksheet is visible or not
    ''' </summary>
    ''' <value><c>True</c>=visible or <c>False</c>=hidden</value>
    ''' <returns><c>True</c> if Worksheet is visible</returns>
    Public Property Visible() As Boolean
        Get
            ' Visibility is not stored on the sheet object. It is looked up in the workbook by
            ' this sheet's name each time, so renaming must stay consistent with the workbook's
            ' records.
            Return mobjWB.GetWorksheetVisibility(Me.Name)
        End Get
        Set(ByVal val As Boolean)
            mobjWB.SetWorksheetVisibility(Me.Name, val)
        End Set
    End Property

    Friend ReadOnly Property SheetXDoc() As XDocument
        Get
            ' Lazy load: the part stream is read only once. Later calls return the same in-memory
            ' document, so edits made through cells and copies accumulate here until Save writes
            ' them back.
            If mxdocSheet Is Nothing Then
                Using sheetReader As New StreamReader(mobjWB.OXMLDocument.WorkbookPart.GetPartById(mstrSheetRelID).GetStream)
                    mxdocSheet = XDocument.Load(sheetReader)
                End Using
            End If
            Return mxdocSheet
        End Get
    End Property

    ''' <summary>
    ''' Only stores the references. No XML is read until SheetXDoc is first used.
    ''' </summary>
    Friend Sub New(ByVal wb As Workbook, ByVal relID As String, ByVal sheetName As String)
        mobjWB = wb
        mstrSheetRelID = relID
        mstrName = sheetName
    End Sub

    Public ReadOnly Property Parent() As Workbook
        Get
            Return mobjWB
        End Get
    End Property

    Private Function DoesCellExist(ByVal iRowNr As Long, ByVal colNr As Long) As Boolean

    End Function


    Default Public ReadOnly Property Cells(ByVal rowNr As Long, ByVal colNr As Long) As Cell
        Get
            '==== each cell gets its own handlers, so every cell handed out stays wired to this sheet
            Dim objCell As New Cell(rowNr, colNr)
            ' The lambda records which Cell raised the event in mobjCell before answering.
            ' mobjCell_ValueGet then hands the value back through that field, so a read must
            ' finish before another cell's read overwrites it.
            AddHandler objCell.ValueGet, Sub(r As Long, c As Long)
                                             mobjCell = objCell
                                             mobjCell_ValueGet(r, c)
                                         End Sub
            ' Writes need no such bookkeeping because the event itself carries the row, column and
            ' new value.
            AddHandler objCell.ValueSet, AddressOf mobjCell_ValueSet
            Return objCell
        End Get
    End Property

    ''' <summary>
    ''' Creates a new defined RANGE OBJECT
    ''' </summary>
    ''' <param name="rangeStart">Starting Cell of Range</param>
    ''' <param name="rangeEnd">Ending Cell of range</param>
    ''' <returns>new Range object</returns>
    ''' <example>
    ''' <code>
    ''' Range objRange = objSheet.Range(New Cell(6,1), New Cell(8,4) )</code>
    ''' or
    ''' <code> objRange = objSheet.Range("C5","D8") ' ColName + RowId</code>
    ''' </example>
    Public ReadOnly Property Range(ByVal rangeStart As Object, Optional ByVal rangeEnd As Object = Nothing) As Range
        Get
            ' Both arguments are passed unchanged to Range, which accepts either Cell objects or
            ' address strings, as the example above shows.
            Range = New Range(Me, rangeStart, rangeEnd)
        End Get
    End Property

    ''' <summary>
    ''' Creates new RANGE object (Columns A:A) according to given column number
    ''' </summary>
    ''' <param name="colNum">Column Number as long. Column A=1 - XFD=16384</param>
    ''' <returns>Range object with Column Range</returns>
    ''' <example>
    ''' <code>
    ''' Range objCol9 = objSheet.Columns(9)
    ''' </code>
    ''' </example>
    Public ReadOnly Property Columns(ByVal colNum As Long) As Range
        Get
            ' Builds an absolute whole-column reference. For colNum 9 this is "$I:$I", with the
            ' same letter used on both sides.
            Dim strColRange As String = "$" & GetColumnNameFromInt(colNum) & ":$" & GetColumnNameFromInt(colNum)
            Columns = New Range(Me, strColRange)
        End Get
    End Property

#Region "Names"

    Public ReadOnly Property Names() As Names
        Get
            ' Created on first use and then reused, so every caller sees the same Names
            ' collection.
            If mobjNames Is Nothing Then
                mobjNames = New Names(Me)
            End If
            Return mobjNames
        End Get
    End Property

    ''' <summary>
    ''' Set a name (instead of a 'normal' address) to the given Range object)
    ''' - blank spaces are not allowed in name
    ''' - first char must be a character and not a number
    ''' - the text after '!' is used as the name
    ''' </summary>
    ''' <param name="rng">Range object</param>
    ''' <param name="nameValue">Name string, the part after '!' is the effective name</param>
    ''' <remarks>this may be extended as in original Excel programming to more objects (not only Range objects)</remarks>
    Public Sub SetRangeDotName(ByVal rng As Range, ByVal nameValue As String)
        Dim iPos As Integer
        Dim strRef As String = ""
        Dim strName As String = ""

        ' InStr returns 0 when there is no '!', so Mid starts at position 1 and the whole string
        ' becomes the name. For example, "Sheet1!Total" gives "Total" and "Total" also gives
        ' "Total".
        iPos = InStr(nameValue, "!")
        strName = Mid(nameValue, iPos + 1)

        ' The sheet name is quoted and any single quote in it is doubled. A sheet called Q1's
        ' therefore yields 'Q1''s'!, followed by the range address. The sheet name is also passed
        ' as a separate argument to SetNamedRange.
        SetNamedRange(mobjWB, strName, "'" & Me.Name.Replace("'", "''") & "'!" & rng.Address, Me.Name, False, False)

    End Sub


#End Region


    Private Function IsDateFmtID(ByVal fmtID As Long) As Boolean
        If fmtID = mobjWB.DateNumFmtId Then
            Return True
        End If
        Return False
    End Function

    Private Sub mobjCell_ValueGet(ByVal rowNr As Long, ByVal colNr As Long)
        Dim strCellID As String = ""
        ' Builds the reference text, for example row 5 and column 3 give "C5". Cells are then
        ' matched by exact string equality on their r attribute.
        strCellID = GetColumnNameFromInt(colNr) & CType(rowNr, String)
        Dim correctNode = (From node In Me.SheetXDoc.<worksheet>.<sheetData>.<row>.<c> Select New With {.node = node, .iCellNr = CType(GetIntFromColumnName(GetAlphaPart(CType(node.@r.ToString, String))), Long)}).FirstOrDefault(Function(no) no.node.@r.ToString = strCellID)
        Dim result As Object = Nothing
        If correctNode IsNot Nothing Then
            result = correctNode.node.Value
            ' A t attribute takes priority. Typed cells are never converted to dates, even if they
            ' also carry the date style.
            If correctNode.node.@t IsNot Nothing Then
                If correctNode.node.@t = "s" Then
                    Dim iResult As Long = result
                    ' For t="s" the cell value is a zero-based index into the shared strings list.
                    ' Index 2 skips two si elements and takes the third.
                    Dim si = mobjWB.SharedStringXDocument...<si>.Skip(iResult).FirstOrDefault
                    result = si.Value
                End If
            ElseIf correctNode.node.@s IsNot Nothing Then
                ' An untyped cell styled with the workbook's date format id holds an OLE
                ' Automation serial number. It is parsed with the invariant culture so that
                ' "40321.5" reads the same under any locale. This mirrors the DateTime branch of
                ' GetCorrectXLColumnElement.
                If correctNode.node.@s.ToString = mobjWB.DateNumFmtId Then
                    result = Date.FromOADate(Double.Parse(CStr(result), Globalization.CultureInfo.InvariantCulture))
                End If
            End If
        End If
        ' The result is Nothing when no c element matches. It is delivered to the cell recorded by
        ' the Cells lambda.
        mobjCell.SetReadValue(result)
    End Sub

#Region "CopyFrom"

    Private Sub RemoveRowsAfter(ByVal startRowNum As Long)
        ' ToArray materializes the matches first, so removing elements does not disturb the query
        ' while it is being enumerated. Rows numbered exactly startRowNum are kept.
        Dim nodeQuery = (From node In Me.SheetXDoc.<worksheet>.<sheetData>.<row> Where CType(node.@r.ToString, Long) > startRowNum).ToArray
        For Each rowItem As XElement In nodeQuery
            rowItem.Remove()
        Next
    End Sub

    Private Sub RemoveRowsAfter_OLD(ByVal startRowNum As Long)
    End Sub

#Region "Generic Copy Functions"

    ''' <summary>
    ''' Increments the ByRef counter and returns the new value. This lets a LINQ Let clause number
    ''' items consecutively as the query is enumerated.
    ''' </summary>
    Private Function Inc(ByRef num As Long) As Long
        num = num + 1
        Return num
    End Function

    Private Function DataTableToXML(ByVal dt As DataTable, ByVal startRow As Long) As String
        Dim iColCount As Integer = dt.Columns.Count
        ' Starts one below startRow so the first Inc inside the query yields startRow itself.
        Dim currRowNum As Long = startRow - 1

        ' The query is deferred, so Inc runs only when the For Each below enumerates it. Row
        ' numbers follow that enumeration order.
        Dim xNodes = From currDataRow In dt.Rows _
                     Let irownum = Inc(currRowNum) _
                     Select <row r=<%= irownum %> spans=<%= "1:" & iColCount %>><%= From curColItem In dt.Columns Let colname = curColItem.ColumnName, sColName = curColItem.ColumnName, colIndex = curColItem.Ordinal Select GetCorrectXLColumnElement(currDataRow(colIndex), colIndex, irownum) %></row>

        Dim strResult As String = ""
        For Each curItem As XElement In xNodes
            strResult = strResult & curItem.ToString
        Next
        Return strResult
    End Function

    Public Function GetCorrectXLColumnElement(ByVal val As Object, ByVal colIndex As Short, ByVal rowNum As Long) As XElement
        ' Chooses the cell XML by runtime type code. The reference is
        ' GetColumnNameFromInt(colIndex) followed by rowNum, so colIndex is taken as already
        ' one-based.
        Select Case System.Type.GetTypeCode(val.GetType)
            Case TypeCode.String, TypeCode.Char, TypeCode.DBNull
                ' DBNull is replaced by "" only for the Like test, so it is written as an inline
                ' string. A string starting with "=" becomes a formula instead.
                If Not (If(IsDBNull(val), "", val) Like "=*") Then
                    Dim xResElem As XElement = <c r=<%= GetColumnNameFromInt(colIndex) & rowNum %> t="inlineStr"><is><t><%= val.ToString %></t></is></c>
                    Return xResElem
                Else
                    '==== like '=...', treat val as formula in Excel
                    Dim xResElem As XElement = <c r=<%= GetColumnNameFromInt(colIndex) & rowNum %> s="0"><f><%= val.ToString.Substring(1) %></f></c>
                    Return xResElem
                End If
            Case TypeCode.Boolean
                ' Booleans are stored as 1 or 0 with t="b".
                Dim xResElem As XElement = <c r=<%= GetColumnNameFromInt(colIndex) & rowNum %> t="b"><v><%= IIf(val, 1, 0) %></v></c>
                Return xResElem
            Case TypeCode.Object
                ' Values with no specific type code are written as their ToString text.
                Dim xResElem As XElement = <c r=<%= GetColumnNameFromInt(colIndex) & rowNum %> t="inlineStr"><is><t><%= val.ToString %></t></is></c>
                Return xResElem
            Case TypeCode.DateTime
                Dim datevalue As Date
                Dim doubleval As Double
                datevalue = CType(val, Date)
                ' Dates become OLE Automation serials in invariant format. The workbook's date
                ' style lets mobjCell_ValueGet turn them back into Date.
                doubleval = datevalue.ToOADate
                val = doubleval.ToString(Globalization.CultureInfo.InvariantCulture)
                Dim xResElem As XElement = <c r=<%= GetColumnNameFromInt(colIndex) & rowNum %> s=<%= mobjWB.DateNumFmtId %>><v><%= val %></v></c>
                Return xResElem
            Case Else
                ' Numbers and other simple types use the invariant culture, so 3.5 is always
                ' written with a '.' separator.
                Dim xResElem As XElement = <c r=<%= GetColumnNameFromInt(colIndex) & rowNum %>><v><%= Convert.ToString(val, Globalization.CultureInfo.InvariantCulture) %></v></c>
                Return xResElem
        End Select

    End Function

#End Region


    ''' <summary>
    ''' Rows from startRowNum onward are removed first. New rows are then appended after the rows
    ''' that remain, so row order stays ascending. A LimitRows of -1 means no limit.
    ''' </summary>
    Public Sub CopyFromDataHolder(ByVal adoRS As ADODB.Recordset, ByVal startRowNum As Long, Optional ByVal LimitRows As Long = -1)
        Dim colCount As Integer
        Dim iRowID As Long
        Dim sb As New Text.StringBuilder
        Dim CurrRowNum As Long = startRowNum - 1

        '==== getting start point for inserting into XML
        Dim sheetDataXNode As XElement = (From node In Me.SheetXDoc.<worksheet>.<sheetData> Select node).First
        ' Passing startRowNum - 1 removes every row numbered startRowNum or higher before new rows
        ' are appended.
        RemoveRowsAfter(startRowNum - 1)

        iRowID = 0
        colCount = adoRS.Fields.Count

        Dim newRowItem As XElement

        Do While adoRS.EOF = False
            Dim act_i As Long = -1

            CurrRowNum = CurrRowNum + 1

            ' act_i starts at -1, so Inc gives zero-based field positions. Adding one produces
            ' one-based columns, so the first field lands in column A.
            newRowItem = <row r=<%= CurrRowNum %>><%= From colItem As ADODB.Field In adoRS.Fields Let colIndex = Inc(act_i) Select GetCorrectXLColumnElement(colItem.Value, colIndex + 1, CurrRowNum) %></row>
            sheetDataXNode.Add(newRowItem)

            iRowID = iRowID + 1
            If LimitRows <> -1 Then
                ' The loop exits before MoveNext once LimitRows rows have been written. With
                ' LimitRows = 2, exactly two rows are added and the recordset stays on the second
                ' record.
                If iRowID = LimitRows Then
                    Exit Do
                End If
            End If
            adoRS.MoveNext()
        Loop

    End Sub

    Public Sub CopyFromDataHolder(ByVal dt As DataTable, ByVal startRowNum As Long, Optional ByVal LimitRows As Long = -1)
        ' Delegates to the IDataReader overload through the table's own reader, so both share the
        ' same clearing, numbering and limit rules.
        CopyFromDataHolder(dt.CreateDataReader, startRowNum, LimitRows)
    End Sub

    ''' <summary>
    ''' Same flow as the recordset overload: clear rows from startRowNum, then append one row per
    ''' record read. Column count is fixed from FieldCount, and i + 1 makes columns one-based.
    ''' </summary>
    Public Sub CopyFromDataHolder(ByVal dr As IDataReader, ByVal startRowNum As Long, Optional ByVal LimitRows As Long = -1)
        Dim colCount As Integer
        Dim iRowID As Long
        Dim CurrRowNum As Long = startRowNum - 1

        '==== getting start point for inserting into XML
        Dim sheetDataXNode As XElement = (From node In Me.SheetXDoc.<worksheet>.<sheetData> Select node).First
        RemoveRowsAfter(startRowNum - 1)

        iRowID = 0
        colCount = dr.FieldCount

        Dim newRowItem As XElement
        Dim iActualRowNum As Long, i As Short
        Do While dr.Read

            iActualRowNum = 0

            CurrRowNum = CurrRowNum + 1
            newRowItem = <row r=<%= CurrRowNum %>><%= "" %></row>

            For i = 0 To colCount - 1
                newRowItem.Add(GetCorrectXLColumnElement(dr(i), i + 1, CurrRowNum))
            Next

            '==== Add row node
            Me.SheetXDoc.<worksheet>.<sheetData>.First.Add(newRowItem)

            iRowID = iRowID + 1
            If LimitRows <> -1 Then
                If iRowID = LimitRows Then
                    Exit Do
                End If
            End If
        Loop

    End Sub

#End Region

    Private Sub mobjCell_ValueSet(ByVal rowNr As Long, ByVal colNr As Long, ByVal value As Object)
        Dim oldStyleVal As String = Nothing
        Dim cellID As String
        cellID = GetCellId(rowNr, colNr)


        ' Looks for an existing cell whose reference text equals the target, for example "C5".
        Dim correctNode = (From node In Me.SheetXDoc.<worksheet>.<sheetData>.<row>.<c> Select New With {.node = node, .iCellNr = CType(GetIntFromColumnName(GetAlphaPart(CType(node.@r.ToString, String))), Long)}).FirstOrDefault(Function(no) no.node.@r.ToString = cellID)

        Dim xCurrentRow As XElement = Nothing
        Dim xInsertBeforeNode As XElement

        If correctNode Is Nothing Then
            ' When the cell is missing, its row is looked up by number. A missing row is created
            ' and placed before the first row with a larger number, which keeps sheetData in
            ' ascending row order.
            xCurrentRow = (From node In Me.SheetXDoc.<worksheet>.<sheetData>.<row> Where CType(node.@r.ToString, Double) = rowNr).FirstOrDefault

            If xCurrentRow Is Nothing Then

                Dim xNewRowElem As XElement = <row r=<%= rowNr %>><%= "" %></row>

                xInsertBeforeNode = (From node In Me.SheetXDoc.<worksheet>.<sheetData>.<row> Where CType(node.@r.ToString, Long) > rowNr).FirstOrDefault
                If xInsertBeforeNode Is Nothing Then
                    Me.SheetXDoc...<sheetData>.First.Add(xNewRowElem) 'insert at end (append)
                Else
                    xInsertBeforeNode.AddBeforeSelf(xNewRowElem)
                End If
                xCurrentRow = xNewRowElem
            End If
        Else
            xCurrentRow = correctNode.node.Parent
            If correctNode.node.@s IsNot Nothing Then
                ' The old cell's style is remembered before the cell is removed, so overwriting a
                ' value keeps its formatting.
                oldStyleVal = correctNode.node.@s.ToString
            End If
            correctNode.node.Remove()
        End If

        Dim xNewCell As XElement

        xNewCell = GetCorrectXLColumnElement(value, colNr, rowNr)
        If oldStyleVal IsNot Nothing Then
            ' The remembered style replaces whatever style GetCorrectXLColumnElement set. This
            ' includes the date style or the formula's s="0".
            xNewCell.@s = oldStyleVal
        End If


        '==== insert Cell into active Row
        xInsertBeforeNode = (From node In Me.SheetXDoc.<worksheet>.<sheetData>.<row>.<c> Where GetIntFromColumnName(GetAlphaPart(CType(node.@r.ToString, String))) > colNr And CType(Replace(CType(node.@r.ToString, String), GetAlphaPart(CType(node.@r.ToString, String)), ""), Double) = rowNr).OrderBy(Function(n) GetIntFromColumnName(GetAlphaPart(CType(n.@r.ToString, String)))).FirstOrDefault

        If xInsertBeforeNode Is Nothing Then
            ' No cell to the right means the new cell goes last in the row.
            xCurrentRow.Add(xNewCell) 'insert at end (append)
        Else
            xInsertBeforeNode.AddBeforeSelf(xNewCell)
        End If
    End Sub

    Private Sub mobjCell_ValueSet_OLD(ByVal rowNr As Long, ByVal colNr As Long, ByVal value As Object)
    End Sub

    ''' <summary>
    ''' Same mapping as the other overload, but the value is read from a DataRow by column name and
    ''' colIndex is zero-based. The +1 below turns ordinal 0 into column A.
    ''' </summary>
    Public Function GetCorrectXLColumnElement(ByVal rowItem As DataRow, ByVal colName As String, ByVal colIndex As Short, ByVal rowNum As Long) As XElement
        Dim val As Object = rowItem(colName)

        Select Case System.Type.GetTypeCode(val.GetType)
            Case TypeCode.String, TypeCode.Char, TypeCode.DBNull
                If Not (If(IsDBNull(val), "", val) Like "=*") Then
                    Dim xResElem As XElement = <c r=<%= GetColumnNameFromInt(colIndex + 1) & rowNum %> t="inlineStr"><is><t><%= val.ToString %></t></is></c>
                    Return xResElem
                Else
                    '==== like '=...', treat val as formula in Excel
                    Dim xResElem As XElement = <c r=<%= GetColumnNameFromInt(colIndex + 1) & rowNum %> s="0"><f><%= val.ToString.Substring(1) %></f></c>
                    Return xResElem
                End If
            Case TypeCode.DateTime
                Dim datevalue As Date
                Dim doubleval As Double
                datevalue = CType(val, Date)
                doubleval = datevalue.ToOADate
                val = doubleval.ToString(Globalization.CultureInfo.InvariantCulture)
                Dim xResElem As XElement = <c r=<%= GetColumnNameFromInt(colIndex + 1) & rowNum %> s=<%= mobjWB.DateNumFmtId %>><v><%= val %></v></c>
                Return xResElem
            Case TypeCode.Boolean
                Dim xResElem As XElement = <c r=<%= GetColumnNameFromInt(colIndex + 1) & rowNum %> t="b"><v><%= IIf(val, 1, 0) %></v></c>
                Return xResElem
            Case TypeCode.Object
                Dim xResElem As XElement = <c r=<%= GetColumnNameFromInt(colIndex + 1) & rowNum %> t="inlineStr"><is><t><%= val.ToString %></t></is></c>
                Return xResElem
            Case Else
                Dim xResElem As XElement = <c r=<%= GetColumnNameFromInt(colIndex + 1) & rowNum %>><v><%= Convert.ToString(val, Globalization.CultureInfo.InvariantCulture) %></v></c>
                Return xResElem
        End Select

    End Function

#Region "Save"

    ''' <summary>
    ''' Must run after all edits, because only the cached SheetXDoc is written.
    ''' </summary>
    Friend Sub Save()
        '==== remove xmlns namespace references
        For Each iElem As XElement In Me.SheetXDoc.Root.Descendants
            iElem.Attributes("xmlns").Remove()
        Next
        ' FileMode.Create replaces the part's content rather than writing over the start of the
        ' old stream.
        Using sheetWriter As New StreamWriter(mobjWB.OXMLDocument.WorkbookPart.GetPartById(mstrSheetRelID).GetStream(FileMode.Create, FileAccess.Write))
            Me.SheetXDoc.Save(sheetWriter)
        End Using

    End Sub

#End Region

End Class
