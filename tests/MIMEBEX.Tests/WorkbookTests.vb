Imports MIMEBEX
Imports DocumentFormat.OpenXml

Public Class WorkbookTests
    Implements IDisposable

    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "mimebex-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly excel As New ExcelOpenXML()

    Public Sub New()
        Directory.CreateDirectory(folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(folder, True)
    End Sub

    Private Function NewBook() As String
        Return GeneratedWorkbook.Make(Path.Combine(folder, "book.xlsx"))
    End Function

    Private Function Reopen(ByVal wb As Workbook, ByVal file As String) As Workbook
        wb.Save()
        wb.Close()
        Return excel.OpenWorkbook(file)
    End Function

    ' Runs the action in a culture that writes a decimal comma.
    Private Shared Sub InGerman(ByVal action As Action)
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            action()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    ' The numFmtId of the cell format that the stored cell takes, as Excel reads the file.
    Private Shared Function StoredNumFmtId(ByVal file As String, ByVal relId As String, ByVal cellRef As String) As UInteger
        Using doc = Packaging.SpreadsheetDocument.Open(file, False)
            Dim cell = CType(doc.WorkbookPart.GetPartById(relId), Packaging.WorksheetPart).Worksheet.Descendants(Of Spreadsheet.Cell)().First(Function(c) c.CellReference.Value = cellRef)
            Return doc.WorkbookPart.WorkbookStylesPart.Stylesheet.CellFormats.Elements(Of Spreadsheet.CellFormat)().ElementAt(CInt(cell.StyleIndex.Value)).NumberFormatId.Value
        End Using
    End Function

    <Fact>
    Public Sub CellValues_AreReadAndWritten_AndKeptBySave()
        Dim file = NewBook()
        Dim wb = excel.OpenWorkbook(file)
        Dim ws = wb.Sheets("Data")
        Assert.Equal("Heading", ws.Cells(1, 1).Value)
        Assert.Equal("42", ws.Cells(1, 2).Value)

        ws.Cells(1, 2).Value = 7
        ws.Cells(2, 3).Value = "new text"
        ws.Cells(2, 1).Value = "before"
        Dim first = ws.Cells(1, 1), second = ws.Cells(2, 2)
        Assert.Equal("Heading", first.Value)
        first.Value = "kept"
        wb = Reopen(wb, file)

        ws = wb.Sheets(1)
        Assert.Equal("kept", ws.Cells(1, 1).Value)
        Assert.Equal("7", ws.Cells(1, 2).Value)
        Assert.Equal("new text", ws.Cells(2, 3).Value)
        Assert.Equal("before", ws.Cells(2, 1).Value)
        Assert.Equal("$A$1:$C$2", ws.UsedRange.Address)
        wb.Close()
    End Sub

    <Fact>
    Public Sub CopyFromDataHolder_WritesTheRange_AndADateReadsBackAsADate()
        Dim file = NewBook()
        Dim wb = excel.OpenWorkbook(file)
        Dim dt As New DataTable()
        dt.Columns.Add("Name", GetType(String))
        dt.Columns.Add("Qty", GetType(Integer))
        dt.Columns.Add("Day", GetType(Date))
        dt.Rows.Add("North", 3, #3/14/2011#)
        dt.Rows.Add("South", 5, #3/15/2011#)

        wb.Sheets("Other").CopyFromDataHolder(dt, 2)
        wb = Reopen(wb, file)

        Dim ws = wb.Sheets("Other")
        Assert.Equal("North", ws.Cells(2, 1).Value)
        Assert.Equal("5", ws.Cells(3, 2).Value)
        Assert.Equal(#3/15/2011#, ws.Cells(3, 3).Value)
        Assert.Equal("$A$2:$C$3", ws.UsedRange.Address)
        wb.Close()

        ' Styles that hold the date format already, with no cell format using it; written where a
        ' decimal comma is the custom, read back as Excel reads it.
        file = GeneratedWorkbook.Make(Path.Combine(folder, "datefmt.xlsx"), , Function(x) x.Replace("formatCode=""0.00""", "formatCode=""dd/mm/yyyy;@"""))
        dt = New DataTable()
        dt.Columns.Add("Sum", GetType(String))
        dt.Columns.Add("Qty", GetType(Double))
        dt.Columns.Add("Day", GetType(Date))
        dt.Rows.Add("=B2*2", 2.5, #3/14/2011 12:00:00 PM#)
        wb = excel.OpenWorkbook(file)
        InGerman(Sub() wb.Sheets("Other").CopyFromDataHolder(dt, 2))
        wb = Reopen(wb, file)

        ws = wb.Sheets("Other")
        Assert.Equal("B2*2", ws.Cells(2, 1).Value)
        Assert.Equal("2.5", ws.Cells(2, 2).Value)
        Assert.Equal(#3/14/2011 12:00:00 PM#, ws.Cells(2, 3).Value)
        wb.Close()
        Assert.Equal(164UI, StoredNumFmtId(file, "rId2", "C2"))
    End Sub

    <Fact>
    Public Sub CopyFromDataHolder_OfARecordset_WritesItsRowsFromTheCurrentOne()
        Dim file = NewBook()
        Dim rs As New ADODB.Recordset()
        rs.Fields.Append("Region", ADODB.DataTypeEnum.adVarWChar, 20)
        rs.Fields.Append("Sales", ADODB.DataTypeEnum.adInteger)
        rs.Open()
        For Each row In {({"East", 10}), ({"West", 20}), ({"North", 30})}
            rs.AddNew()
            rs.Fields("Region").Value = row(0)
            rs.Fields("Sales").Value = row(1)
            rs.Update()
        Next
        rs.MoveFirst()
        rs.MoveNext()

        Dim wb = excel.OpenWorkbook(file)
        wb.Sheets("Other").CopyFromDataHolder(rs, 5, 1)
        wb = Reopen(wb, file)

        Dim ws = wb.Sheets("Other")
        Assert.Equal("West", ws.Cells(5, 1).Value)
        Assert.Equal("20", ws.Cells(5, 2).Value)
        Assert.Equal("$A$5:$B$5", ws.UsedRange.Address)
        wb.Close()
    End Sub

    <Fact>
    Public Sub NamedRanges_AreWrittenAndFoundByName()
        Dim file = NewBook()
        Dim wb = excel.OpenWorkbook(file)
        Dim ws = wb.Sheets("Data")
        ws.Range(ws.Cells(3, 1), ws.Cells(4, 2)).Name = "Data!Block"
        wb.Names.Add("Total", "=Data!$B$1:$B$2")
        wb = Reopen(wb, file)

        Assert.Equal(3, wb.Names.Count)
        Assert.Equal("'Data'!$A$3:$B$4", wb.Names("Block").Value)
        Assert.Equal("Data!$B$1:$B$2", wb.Names("Total").Value)
        Assert.Equal("$A$3:$B$4", wb.Application.Range("Block").Address)
        Assert.Equal("$B$1:$B$2", wb.Application.Range("Total").Address)
        Assert.Equal("Data", wb.Application.Range("Total").Worksheet.Name)

        wb.Names("Total").Delete()
        Assert.Throws(Of Exception)(Function() wb.Names("Total"))
        Assert.Throws(Of Exception)(Function() wb.Application.Range("Total"))
        wb.Close()

        ' The first name of a workbook that has calculation settings goes before them.
        file = GeneratedWorkbook.Make(Path.Combine(folder, "calc.xlsx"), , Function(x) x.Replace("<definedNames><definedName name=""RawData"">Data!$A$1:$B$1</definedName></definedNames>", "<calcPr calcId=""145621""/>"))
        wb = excel.OpenWorkbook(file)
        ws = wb.Sheets("Data")
        ws.Range(ws.Cells(3, 1), ws.Cells(4, 2)).Name = "Data!Block"
        wb = Reopen(wb, file)
        Assert.Equal("$A$3:$B$4", wb.Application.Range("Block").Address)
        wb.Close()
        Using doc = Packaging.SpreadsheetDocument.Open(file, False)
            Assert.Equal({"sheets", "definedNames", "calcPr"}, doc.WorkbookPart.Workbook.ChildElements.Select(Function(e) e.LocalName))
        End Using
    End Sub

    <Fact>
    Public Sub SheetNames_ListOnlyTheSheetsOwn_AndDeleteBySheetIndex()
        Dim wb = excel.OpenWorkbook(NewBook())
        Dim ws = wb.Sheets("Data")
        ws.Range(ws.Cells(3, 1), ws.Cells(4, 2)).Name = "Data!Block"
        Assert.Equal(1, ws.Names.Count)

        ws.Names("Block").Delete()
        Assert.Equal(0, ws.Names.Count)
        Assert.Equal("RawData", wb.Names(1).Name)

        ws.Range(ws.Cells(3, 1), ws.Cells(4, 2)).Name = "Data!RawData"
        Assert.Equal(1, ws.Names.Count)
        Assert.Equal("Data!$A$1:$B$1", wb.Names(2).Value)
        wb.Close()
    End Sub

    <Fact>
    Public Sub DocumentProperties_AreReadAndWritten()
        Dim file = NewBook()
        Dim wb = excel.OpenWorkbook(file)
        Assert.Equal("Template", wb.BuiltinDocumentProperties.Item("Title").Value)

        Dim title = wb.BuiltinDocumentProperties.Item("title")
        wb.BuiltinDocumentProperties.Item("Comments").Value = "Made by the tests"
        title.Value = "Sales report"
        wb = Reopen(wb, file)

        Assert.Equal("Sales report", wb.BuiltinDocumentProperties.Item("Title").Value)
        Assert.Equal("Made by the tests", wb.BuiltinDocumentProperties.Item("Comments").Value)
        Assert.Equal("Generator", wb.BuiltinDocumentProperties.Item("Author").Value)
        Assert.Throws(Of Exception)(Function() wb.BuiltinDocumentProperties.Item("Subject"))
        wb.Close()

        ' A core.xml without title and description, as Excel often writes it.
        file = GeneratedWorkbook.Make(Path.Combine(folder, "bare.xlsx"), , Function(x) x.Replace("<dc:title>Template</dc:title>", "").Replace("<dc:description></dc:description>", ""))
        wb = excel.OpenWorkbook(file)
        Assert.Equal("", wb.BuiltinDocumentProperties.Item("Comments").Value)
        wb.BuiltinDocumentProperties.Item("Title").Value = "Added"
        wb = Reopen(wb, file)
        Assert.Equal("Added", wb.BuiltinDocumentProperties.Item("Title").Value)
        wb.Close()
    End Sub

    <Fact>
    Public Sub SheetVisibility_IsKeptBySave()
        Dim file = NewBook()
        Dim wb = excel.OpenWorkbook(file)
        wb.Sheets("Other").Visible = False
        wb = Reopen(wb, file)

        Assert.False(wb.Sheets("Other").Visible)
        Assert.True(wb.Sheets("Data").Visible)
        wb.Sheets("Other").Visible = True
        Assert.True(wb.Sheets("Other").Visible)
        wb.Close()
    End Sub

    <Fact>
    Public Sub UnknownSheetsAndBadExtents_Throw()
        Dim wb = excel.OpenWorkbook(NewBook())
        Dim ws = wb.Sheets("Data")

        Assert.ThrowsAny(Of Exception)(Function() wb.Sheets("Missing"))
        Assert.ThrowsAny(Of Exception)(Function() wb.Sheets(3))
        Assert.Throws(Of Exception)(Function() ws.Range(ws.Cells(4, 1), ws.Cells(3, 1)))
        Assert.Throws(Of Exception)(Function() ws.Range(ws.Cells(1, 2), ws.Cells(1, 1)))
        Assert.Throws(Of Exception)(Function() ws.Range("A1", "B2"))
        wb.Close()
    End Sub

    <Fact>
    Public Sub ColumnAddresses_RunFromAToZZ()
        Dim wb = excel.OpenWorkbook(NewBook())
        Dim ws = wb.Sheets("Data")

        Assert.Equal("$A:$A", ws.Columns(1).Address)
        Assert.Equal("$Z:$Z", ws.Columns(26).Address)
        Assert.Equal("$AB:$AB", ws.Columns(28).Address)
        Assert.Equal("$AZ:$AZ", ws.Columns(52).Address)
        Assert.Equal("$ZZ:$ZZ", ws.Columns(702).Address)
        Assert.Equal(3, ws.Range(ws.Cells(1, 2), ws.Cells(5, 4)).Columns.Count)
        Assert.Equal(5, ws.Range(ws.Cells(1, 2), ws.Cells(5, 4)).Rows.Count)
        wb.Close()
    End Sub

    <Fact>
    Public Sub MakeWorkbookFromTemplate_GivesTheWorkbookTypeOfTheTemplate()
        Dim plain = GeneratedWorkbook.Make(Path.Combine(folder, "plain.xltx"), SpreadsheetDocumentType.Template)
        Dim macro = GeneratedWorkbook.Make(Path.Combine(folder, "macro.xltm"), SpreadsheetDocumentType.MacroEnabledTemplate)

        Assert.Equal("xlsx", excel.GetWorkbookExtensionFromTemplate(plain))
        Assert.Equal("xlsm", excel.GetWorkbookExtensionFromTemplate(macro))
        Dim made = excel.MakeWorkbookFromTemplate(plain, Path.Combine(folder, "report"))
        Assert.Equal(Path.Combine(folder, "report.xlsx"), made)
        Assert.Equal(Path.Combine(folder, "other.xlsm"), excel.MakeWorkbookFromTemplate(macro, Path.Combine(folder, "other")))

        Dim wb = excel.OpenWorkbook(made)
        Assert.Equal(Workbook.xlOpenXMLWorkbook, wb.FileFormat)
        Assert.Equal("Heading", wb.Sheets("Data").Cells(1, 1).Value)
        wb.Close()
        Assert.ThrowsAny(Of IOException)(Function() excel.MakeWorkbookFromTemplate(plain, Path.Combine(folder, "report")))
    End Sub

    <Fact>
    Public Sub DataToSheet_PutsTheRowsUnderTheHeading_AndWidensRawData()
        Dim file = NewBook()
        Dim dt As New DataTable()
        dt.Columns.Add("Name", GetType(String))
        dt.Columns.Add("Day", GetType(Date))
        dt.Rows.Add("North", #3/14/2011#)
        dt.Rows.Add("South", #3/15/2011#)

        Call New ALOpenXMLRender().DataToSheet(dt, file, "Data")

        Dim wb = excel.OpenWorkbook(file)
        Dim ws = wb.Sheets("Data")
        Assert.Equal("Heading", ws.Cells(1, 1).Value)
        Assert.Equal("South", ws.Cells(3, 1).Value)
        Assert.Equal(#3/14/2011#, ws.Cells(2, 2).Value)
        Assert.Equal("Data!A1:B3", wb.Names("RawData").Value)
        wb.Close()

        ' A sheet name with a space and a quote; values written where a decimal comma is the custom.
        file = GeneratedWorkbook.Make(Path.Combine(folder, "quoted.xlsx"), , Function(x) x.Replace("name=""Data""", "name=""Sales '11"""))
        dt = New DataTable()
        dt.Columns.Add("Sum", GetType(String))
        dt.Columns.Add("Qty", GetType(Double))
        dt.Columns.Add("Day", GetType(Date))
        dt.Columns.Add("Paid", GetType(Boolean))
        dt.Rows.Add("=B2*2", 2.5, #3/14/2011 12:00:00 PM#, True)
        InGerman(Sub() Call New ALOpenXMLRender().DataToSheet(dt, file, "Sales '11"))

        wb = excel.OpenWorkbook(file)
        ws = wb.Sheets("Sales '11")
        Assert.Equal("B2*2", ws.Cells(2, 1).Value)
        Assert.Equal("2.5", ws.Cells(2, 2).Value)
        Assert.Equal(#3/14/2011 12:00:00 PM#, ws.Cells(2, 3).Value)
        Assert.Equal("1", ws.Cells(2, 4).Value)
        Assert.Equal("'Sales ''11'!A1:D2", wb.Names("RawData").Value)
        wb.Close()

        ' A template whose styles part holds no number formats of its own.
        file = GeneratedWorkbook.Make(Path.Combine(folder, "nofmts.xlsx"), , Function(x) x.Replace("<numFmts count=""1""><numFmt numFmtId=""164"" formatCode=""0.00""/></numFmts>", ""))
        dt = New DataTable()
        dt.Columns.Add("Day", GetType(Date))
        dt.Rows.Add(#3/14/2011#)
        Call New ALOpenXMLRender().DataToSheet(dt, file, "Data")
        wb = excel.OpenWorkbook(file)
        Assert.Equal(#3/14/2011#, wb.Sheets("Data").Cells(2, 1).Value)
        wb.Close()
    End Sub

    <Fact>
    Public Sub SaveAs_OntoAnExistingFile_Throws_AndLeavesTheWorkbookOpen()
        Dim file = NewBook()
        Dim taken = GeneratedWorkbook.Make(Path.Combine(folder, "taken.xlsx"))
        Dim wb = excel.OpenWorkbook(file)
        wb.Sheets("Data").Cells(2, 1).Value = "kept"

        Assert.ThrowsAny(Of IOException)(Sub() wb.SaveAs(taken))
        Assert.Equal("kept", wb.Sheets("Data").Cells(2, 1).Value)
        wb.Close()
    End Sub

    <Fact>
    Public Sub ParametersToSheet_ListsTheRequestParameters()
        Dim file = NewBook()

        Call New ALOpenXMLRender().ParametersToSheet(file, "Other", "1<FIELDDELIM>Region<FIELDDELIM>North<RECDELIM>2<FIELDDELIM>Year<FIELDDELIM>2011")

        Dim wb = excel.OpenWorkbook(file)
        Dim ws = wb.Sheets("Other")
        Assert.Equal("Parameters: -", ws.Cells(1, 2).Value)
        Assert.Equal("Parameter 0", ws.Cells(3, 2).Value)
        Assert.Equal("Region", ws.Cells(3, 3).Value)
        Assert.Equal("2011", ws.Cells(4, 4).Value)
        wb.Close()
        Using doc = Packaging.SpreadsheetDocument.Open(file, False)
            Dim sheetData = Xml.Linq.XDocument.Load(doc.WorkbookPart.GetPartById("rId2").GetStream()).Root.Elements().First()
            Assert.Equal("", String.Concat(sheetData.Nodes().OfType(Of Xml.Linq.XText)()).Trim())
        End Using
        Assert.Throws(Of Exception)(Function() New ALOpenXMLRender().ParametersToSheet(file, "Missing", ""))
    End Sub
End Class
