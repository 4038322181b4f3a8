Imports System.Xml
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging

''' <summary>
''' Renders data into existing OpenXML spreadsheet packages by editing their part XML with
''' XmlDocument and string edits, and builds new workbook files from templates. DataToSheet sets the
''' date style index that later date cells use, so on one instance it should run before
''' ParametersToSheet, or parameter date cells get style 0.
''' </summary>
Public Class ALOpenXMLRender
    ''' <summary>
    ''' Index in cellXfs of the date style added by DataToSheet; stays 0 until that method has run
    ''' on this instance.
    ''' </summary>
    Dim mlngDatenumFmtId As Long = 0

    ''' <summary>
    ''' Adds a dd/mm/yyyy number format and a cell style that uses it, then rewrites the named
    ''' sheet. The sheet's first row is kept, all later rows are replaced by the rows of dt, and the
    ''' dimension and each RawData defined name are set to the new range. If no sheet has that name,
    ''' or the sheet lacks an r:id, the sheet is left as it was, but the styles part is still
    ''' updated. Returns Nothing.
    ''' </summary>
    Public Function DataToSheet(ByVal dt As DataTable, ByVal xlWorkbookFileName As String, _
                                ByVal sheetName As String) As Object
       
        Dim xlMainDoc As DocumentFormat.OpenXml.Packaging.SpreadsheetDocument = _
            DocumentFormat.OpenXml.Packaging.SpreadsheetDocument.Open(xlWorkbookFileName, True)
        Try

        'Add our own date format to the styles
        Dim stylesDoc As XmlDocument = New XmlDocument
        ' The query below is lazy and reads the numFmt ids only when it is first enumerated.
        stylesDoc.Load(xlMainDoc.WorkbookPart.WorkbookStylesPart.GetStream)
        ' Collects the ids of the existing custom number formats, highest first, so the new format
        ' can take the next free id.
        Dim numFmtIds = From xelnumfmt As XmlNode In stylesDoc.GetElementsByTagName("numFmt") _
                        Let fmtid = CLng(xelnumfmt.Attributes("numFmtId").Value) _
                        Select fmtid _
                        Order By fmtid Descending
        Dim numFmtsEl As XmlElement = stylesDoc.GetElementsByTagName("numFmts")(0)
        ' A styles part without numFmts gets a new one with count 0, created in the stylesheet's
        ' own namespace.
        If numFmtsEl Is Nothing Then
            ' numFmts must be the first child of styleSheet.
            numFmtsEl = stylesDoc.DocumentElement.PrependChild(stylesDoc.CreateElement("numFmts", stylesDoc.DocumentElement.NamespaceURI))
            numFmtsEl.SetAttribute("count", "0")
        End If
        ' The count attribute must match the number of numFmt children, so it is raised by one for
        ' the element added below.
        numFmtsEl.Attributes("count").Value += 1
        Dim numFmtNodes As XmlNodeList = numFmtsEl.GetElementsByTagName("numFmt")
        ' On an empty list the index is -1 and the lookup gives Nothing, which selects the
        ' CreateElement branch below.
        Dim lastNumFmt As XmlNode = numFmtNodes(numFmtNodes.Count - 1)
        ' Cloning the last numFmt keeps its namespace, so only the id and format code need
        ' setting. The id is the highest existing id plus one, or 164 when there is none: ids 164
        ' and 170 give 171. The query runs before the clone is appended, so the clone is not
        ' counted.
        Dim newNumFmt As XmlElement = If(lastNumFmt IsNot Nothing, lastNumFmt.Clone(), stylesDoc.CreateElement("numFmt", numFmtsEl.NamespaceURI))
        ' Custom number formats take ids from 164 on.
        newNumFmt.SetAttribute("numFmtId", CStr(numFmtIds.DefaultIfEmpty(163).First() + 1))
        newNumFmt.SetAttribute("formatCode", "dd/mm/yyyy;@")
        numFmtsEl.AppendChild(newNumFmt)

        Dim cellXfsEl As XmlElement = stylesDoc.GetElementsByTagName("cellXfs")(0)
        Dim xfNodes As XmlNodeList = cellXfsEl.GetElementsByTagName("xf")
        ' The new style copies the first xf, keeping its font, fill and border, and changes only
        ' numFmtId, xfId and applyNumberFormat. The first xf must already carry numFmtId and xfId
        ' attributes, because their values are set directly.
        Dim newXf As XmlNode = xfNodes(0).Clone()
        newXf.Attributes("numFmtId").Value = newNumFmt.Attributes("numFmtId").Value
        newXf.Attributes("xfId").Value = CStr(0)
        ' applyNumberFormat is created when it is absent, so that it can be set to 1 below.
        If newXf.Attributes("applyNumberFormat") Is Nothing Then
            Dim applyAttr As XmlAttribute = stylesDoc.CreateAttribute("applyNumberFormat")
            newXf.Attributes.Append(applyAttr)
        End If
        newXf.Attributes("applyNumberFormat").Value = "1"
        cellXfsEl.AppendChild(newXf)
        ' The xf was appended last, so its zero-based index is the old count: with count 3 the new
        ' xf is index 3 and count becomes 4. This assumes count matched the number of xf elements.
        mlngDatenumFmtId = CLng(cellXfsEl.Attributes("count").Value)
        cellXfsEl.Attributes("count").Value += 1
        ' Opening the part stream with FileMode.Create replaces the part's old content with the
        ' edited XML.
        stylesDoc.Save(xlMainDoc.WorkbookPart.WorkbookStylesPart.GetStream(System.IO.FileMode.Create))

        'Now get the sheet and modify it
        Dim wbDoc As XmlDocument = New XmlDocument
        wbDoc.Load(xlMainDoc.WorkbookPart.GetStream)
        Dim nt As New NameTable
        Dim nsm As New XmlNamespaceManager(nt)
        ' Sheet elements are in the SpreadsheetML main namespace, so XPath needs a prefix bound to
        ' it.
        nsm.AddNamespace("d", "http://schemas.openxmlformats.org/spreadsheetml/2006/main")
        nsm.AddNamespace("s", "http://schemas.openxmlformats.org/spreadsheetml/2006/main")

        'get the sheet node with the specified name
        Dim sheetNodeXPath As String = String.Format("//d:sheet[@name={0}]", ToXPathLiteral(sheetName))
        ' Only the first sheet element with exactly that name is used.
        Dim sheetNode As XmlNode = wbDoc.SelectSingleNode(sheetNodeXPath, nsm)
        If sheetNode IsNot Nothing Then
            ' The prefixed r:id attribute links the sheet entry to its worksheet part.
            Dim sheetRelId As XmlAttribute = sheetNode.Attributes("r:id")
            If sheetRelId IsNot Nothing Then

                'get the sheet XML... use Dom here because we will probably have to change to DOM in future
                Dim sheetRelIdAsString As String = sheetRelId.Value
                Dim sheetDoc As New XmlDocument(nt)
                sheetDoc.Load(xlMainDoc.WorkbookPart.GetPartById(sheetRelIdAsString).GetStream)
                ' A second copy of the workbook XML is loaded; its defined names are edited, and
                ' it is saved over the workbook part at the end.
                Dim bakDoc = New XmlDocument(nt)
                bakDoc.Load(xlMainDoc.WorkbookPart.GetStream)

                ' The sheet is edited as text: rows after the first are cut, the generated rows
                ' are put before the closing sheetData tag, and the text is then re-parsed.
                Dim tempString As String = sheetDoc.InnerXml
                Dim newRowsAsString As String = ""
                Dim curRowNum As Long = sheetDoc.GetElementsByTagName("row").Count
                ' Data rows are numbered from one past this value, so they start at row 2 under
                ' the kept first row.
                curRowNum = 1

                Dim colcnt As Integer
                newRowsAsString = DataTableToXML(dt, curRowNum)
                ' curRowNum becomes the last data row: 10 table rows fill rows 2 to 11, giving 11.
                ' An empty table leaves 1.
                curRowNum = curRowNum + dt.Rows.Count
                colcnt = dt.Columns.Count


                ' A self-closing sheetData has no closing tag for the insertion below to find, so
                ' both spellings are expanded to an open and close pair.
                If tempString.IndexOf("<sheetData />", StringComparison.OrdinalIgnoreCase) <> -1 Then
                    tempString = tempString.Replace("<sheetData />", "<sheetData></sheetData>")
                End If
                If tempString.IndexOf("<sheetData/>", StringComparison.OrdinalIgnoreCase) <> -1 Then
                    tempString = tempString.Replace("<sheetData/>", "<sheetData></sheetData>")
                End If

                ' IndexOf is zero-based and Mid is one-based, so the first Mid takes the text
                ' before the first </row>, the tag is added back, and the text resumes at
                ' </sheetData>. For "<sheetData><row>h</row><row>x</row></sheetData>" the result
                ' is "<sheetData><row>h</row></sheetData>".
                If tempString.IndexOf("</row>", StringComparison.OrdinalIgnoreCase) <> -1 Then
                    Dim firstRowEndPos As Long = tempString.IndexOf("</row>", StringComparison.OrdinalIgnoreCase)
                    Dim sheetDataEndPos As Long = tempString.IndexOf("</sheetData>", StringComparison.OrdinalIgnoreCase)
                    tempString = Mid(tempString, 1, firstRowEndPos) + "</row>" + Mid(tempString, sheetDataEndPos + 1)
                End If

                tempString = tempString.Replace("</sheetData>", newRowsAsString + "</sheetData>")

                ' Setting InnerXml re-parses the edited text. The dimension ref is then set to A1
                ' through the last column and row, such as A1:C11 for 3 columns and 10 rows; the
                ' sheet must already hold a dimension element.
                sheetDoc.InnerXml = tempString

                'Update dimension
                sheetDoc.GetElementsByTagName("dimension").Item(0). _
                                    Attributes("ref").Value = "A1:" + GetColumnNameFromInt(colcnt) & curRowNum

                'Update rawdata named range.............

                Dim bakColNames = From bakCol In bakDoc.GetElementsByTagName("definedName") _
                    Where CType(bakCol, XmlElement).Attributes("name").Value = "RawData" _
                    Select bakCol

                ' Each RawData defined name is pointed at this sheet's range. The sheet name is
                ' quoted if it contains anything but ASCII letters, digits and underscore, or if
                ' it starts with a digit; inner apostrophes are doubled. "Q1 Data" gives 'Q1
                ' Data'!A1:C11, and "Data" gives Data!A1:C11.
                For Each rngColName In bakColNames
                    CType(rngColName, XmlElement).InnerText = If(sheetName Like "*[!A-Za-z0-9_]*" OrElse sheetName Like "#*", "'" + sheetName.Replace("'", "''") + "'", sheetName) + "!" _
                        + "A1:" + GetColumnNameFromInt(colcnt) & curRowNum
                Next

                ' Both the sheet part and the workbook part are overwritten with the edited XML.
                sheetDoc.Save(xlMainDoc.WorkbookPart.GetPartById(sheetRelIdAsString).GetStream(System.IO.FileMode.Create))
                bakDoc.Save(xlMainDoc.WorkbookPart.GetStream(System.IO.FileMode.Create))
            End If
        End If

        Finally
            ' The package is closed in Finally, so the file is released even if a step above
            ' throws.
            xlMainDoc.Close()
        End Try

    End Function

    ''' <summary>
    ''' Counter for numbering rows inside LINQ queries; NextCnt increments first, so a counter
    ''' seeded with n returns n+1 on its first call.
    ''' </summary>
    Private Class Cnt
        Private mlngCnt As Long = 0

        Public Sub New()

        End Sub
        Sub New(ByVal seed As Long)
            mlngCnt = seed
        End Sub


        Function NextCnt() As Long
            mlngCnt = mlngCnt + 1
            Return mlngCnt
        End Function

        ''' <summary>
        ''' The value lives in a Static local of a Shared method, so one value serves all callers:
        ''' each call adds one and returns it, and reset sets it back to 0 and returns 0.
        ''' </summary>
        Shared Function IncAndVal(Optional ByVal reset As Boolean = False) As Long
            Static av As Long
            If reset Then
                av = 0
            Else
                av += 1
            End If
            Return av
        End Function

    End Class

    Private Class ReportParameter
        Public Name As String
        Public Value As Object
    End Class

    ''' <summary>
    ''' Replaces the whole sheetData of the named sheet with two header rows, holding labels and the
    ''' run date, and then one row per request parameter, and saves the sheet part. Throws if the
    ''' sheet is not found. Returns Nothing.
    ''' </summary>
    Public Function ParametersToSheet(ByVal xlWorkBookFileName As String, _
                                      ByVal paramSheetName As String, _
                                      ByVal requestParameterString As String) As Object
        Dim xlMainDoc As DocumentFormat.OpenXml.Packaging.SpreadsheetDocument = _
            DocumentFormat.OpenXml.Packaging.SpreadsheetDocument.Open(xlWorkBookFileName, True)
        Try

        ' The collection is one-based: item 1 is the loaded sheet XML, and item 2 is the
        ' relationship id used to save it back.
        Dim wsc As Collection = GetWorksheetXMLDoc(xlMainDoc, paramSheetName)
        Dim wsXMLDoc As XmlDocument = wsc(1)
        Dim sheetRelId As String = wsc(2)
        Dim requestParameters As New List(Of ReportParameter)

        'Create the parameter list

        If requestParameterString <> "" Then
            ' Records are split on <RECDELIM> and fields on <FIELDDELIM>. Field 1 is the name,
            ' field 2 the value, and field 0 is unused. Each record needs at least three fields,
            ' or the index throws. "x<FIELDDELIM>Region<FIELDDELIM>North" gives Region with value
            ' North.
            Dim paramsSplit() As String = Split(requestParameterString, "<RECDELIM>")
            Dim i As Integer
            For i = LBound(paramsSplit) To UBound(paramsSplit)
                Dim fields() As String = Split(paramsSplit(i), "<FIELDDELIM>")
                requestParameters.Add(New ReportParameter() With {.Name = fields(1), .Value = fields(2)})
            Next i
        End If

        'Output the paramroset to the Parameters sheet
        Dim cntRow As New Cnt(2)
        ' Parameter rows start at row 3, below the two header rows, and their labels count from 0:
        ' the first parameter gives "Parameter 0" in B3, its name in C3 and its value in D3.
        Dim cntParam As New Cnt(-1)

        'First rows
        Dim workSheetBodyLevelInfo As XElement = _
            <sheetData>
                <row r="1" spans="2:6">
                    <c r="B1" t="inlineStr"><is><t>Parameters: -</t></is></c>
                    <c r="F1" t="inlineStr"><is><t>Report Info: -</t></is></c>
                </row>
                <row r="2" spans="2:6">
                    <c r="B2" t="inlineStr"><is><t>Run On</t></is></c>
                    <c r="C2" t="inlineStr"><is><t>Date</t></is></c>
                    <c r="D2" s=<%= mlngDatenumFmtId %>><v><%= Now.ToOADate %></v></c>
                    <c r="E2" t="inlineStr"><is><t>Data Catalog</t></is></c>
                </row>
                <%= From x In requestParameters _
                    Let rowNum = cntRow.NextCnt() _
                    Let paramNum = cntParam.NextCnt() _
                    Select <row r=<%= rowNum %> spans="2:4">
                               <%= GetCorrectXLColumnElement("Parameter " & paramNum, 2, rowNum) %>
                               <%= GetCorrectXLColumnElement(x.Name, 3, rowNum) %>
                               <%= GetCorrectXLColumnElement(x.Value, 4, rowNum) %>
                           </row> %>
                      </sheetData>

        ' The run date in D2 is an OLE Automation date number styled with the date index. The
        ' wrapper tags are stripped, so only the row elements become the sheetData content, and
        ' any earlier rows are dropped.
        Dim finalDoc As String = workSheetBodyLevelInfo.ToString()
        finalDoc = Replace(finalDoc, "<sheetData>", "")
        finalDoc = Replace(finalDoc, "</sheetData>", "")
        Dim sheetDataNode As XmlNode = wsXMLDoc.GetElementsByTagName("sheetData")(0)
        sheetDataNode.InnerXml = finalDoc
        wsXMLDoc.Save(xlMainDoc.WorkbookPart.GetPartById(sheetRelId).GetStream(System.IO.FileMode.Create))
        Finally
            xlMainDoc.Close()
        End Try

    End Function


    ''' <summary>
    ''' Builds the text of one row element per DataTable row, numbered from startRow + 1. Each row
    ''' holds one cell per column in ordinal order, with spans from 1 to the column count.
    ''' </summary>
    Private Function DataTableToXML(ByVal dt As DataTable, _
                                    ByVal startRow As Long) As String
        Dim cnt As New Cnt(startRow)
        Dim dataRowsQry = From rd In dt.Rows _
                          Let irownum = cnt.NextCnt() _
                          Let colcnt = dt.Columns.Count _
                          Select <row r=<%= irownum %> spans=<%= "1:" & colcnt %>>
                                     <%= From cd In dt.Columns _
                                         Let colname = cd.ColumnName _
                                         Let cn = cd.ColumnName _
                                         Let colIndex = cd.Ordinal _
                                         Select GetCorrectXLColumnElement(CType(rd, DataRow), _
                                                                          CStr(cn), _
                                                                          CShort(colIndex), _
                                                                          irownum) %>
                                 </row>

        ' Starts as Nothing; an empty table returns it unchanged, and the caller's concatenation
        ' treats it as an empty string.
        Dim dataRowsAsXMLString As String
        ' Enumerating the query here is what advances the row counter, so rows are numbered in
        ' table order.
        For Each row As XElement In dataRowsQry
            dataRowsAsXMLString += row.ToString()
        Next

        Return dataRowsAsXMLString

    End Function

    ''' <summary>
    ''' Turns one DataRow value into a cell whose column letter comes from the zero-based ordinal
    ''' plus one, so ordinal 2 on row 5 gives C5. Text, chars and DBNull become inline strings, and
    ''' DBNull gives empty text. Text starting with = becomes a formula without the =, so
    ''' "=SUM(A2:A4)" gives &lt;f&gt;SUM(A2:A4)&lt;/f&gt;.
    ''' </summary>
    Private Function GetCorrectXLColumnElement(ByVal rowItem As System.Data.DataRow, _
                                        ByVal colName As String, ByVal colIndex As Short, ByVal rowNum As Long) As XElement
        Dim val As Object = rowItem(colName)
        If Type.GetTypeCode(val.GetType()) = TypeCode.String Or _
           Type.GetTypeCode(val.GetType()) = TypeCode.Char Or _
           Type.GetTypeCode(val.GetType()) = TypeCode.DBNull Then
            If Not (If(IsDBNull(val), "", val) Like "=*") Then 'format of string
                Return <c r=<%= GetColumnNameFromInt(colIndex + 1) & rowNum %> t="inlineStr">
                           <is>
                               <t><%= val.ToString() %></t>
                           </is>
                       </c>
            Else 'Handle formula string
                Return <c r=<%= GetColumnNameFromInt(colIndex + 1) & rowNum %> s="0">
                           <f><%= val.ToString().Substring(1) %></f>
                       </c>
            End If
        ElseIf Type.GetTypeCode(val.GetType()) = TypeCode.DateTime Then
            ' Dates are written as OLE Automation date numbers in invariant culture, and the date
            ' style index makes them show as dates.
            val = CDate(val).ToOADate().ToString(System.Globalization.CultureInfo.InvariantCulture)
            Return <c r=<%= GetColumnNameFromInt(colIndex + 1) & rowNum %> s=<%= mlngDatenumFmtId %>>
                       <v><%= val %></v>
                   </c>
        ElseIf Type.GetTypeCode(val.GetType()) = TypeCode.Boolean Then
            ' Booleans use the b cell type with 1 or 0.
            Return <c r=<%= GetColumnNameFromInt(colIndex + 1) & rowNum %> t="b">
                       <v><%= If(CBool(val), "1", "0") %></v>
                   </c>
        ElseIf Type.GetTypeCode(val.GetType()) = TypeCode.Object Then
            ' Values whose type code is Object, such as Guid or TimeSpan, are written as their
            ' ToString text.
            Return <c r=<%= GetColumnNameFromInt(colIndex + 1) & rowNum %> t="inlineStr">
                       <is>
                           <t><%= val.ToString() %></t>
                       </is>
                   </c>
        Else
            ' The types left here are numeric, written in invariant culture so the decimal
            ' separator is a point.
            Return <c r=<%= GetColumnNameFromInt(colIndex + 1) & rowNum %>>
                       <v><%= Convert.ToString(val, System.Globalization.CultureInfo.InvariantCulture) %></v>
                   </c>
        End If


    End Function

    ''' <summary>
    ''' Same mapping for a single value, but colIndex is already one-based, so 2 gives column B.
    ''' Booleans and other values that are neither text nor dates are written through ToString as
    ''' plain values.
    ''' </summary>
    Private Function GetCorrectXLColumnElement(ByVal val As Object, ByVal colIndex As Short, ByVal rowNum As Long) As XElement
        If Type.GetTypeCode(val.GetType()) = TypeCode.String Or _
           Type.GetTypeCode(val.GetType()) = TypeCode.Char Or _
           Type.GetTypeCode(val.GetType()) = TypeCode.DBNull Then
            If Not (If(IsDBNull(val), "", val) Like "=*") Then 'format of string
                Return <c r=<%= GetColumnNameFromInt(colIndex) & rowNum %> t="inlineStr">
                           <is>
                               <t><%= val.ToString() %></t>
                           </is>
                       </c>
            Else 'Handle formula string
                Return <c r=<%= GetColumnNameFromInt(colIndex) & rowNum %> s="0">
                           <f><%= val.ToString().Substring(1) %></f>
                       </c>
            End If
        ElseIf Type.GetTypeCode(val.GetType()) = TypeCode.DateTime Then
            val = CDate(val).ToOADate().ToString()
            Return <c r=<%= GetColumnNameFromInt(colIndex) & rowNum %> s=<%= mlngDatenumFmtId %>>
                       <v><%= val %></v>
                   </c>
        Else
            Return <c r=<%= GetColumnNameFromInt(colIndex) & rowNum %>>
                       <v><%= val.ToString() %></v>
                   </c>
        End If


    End Function

    ''' <summary>
    ''' Finds the sheet by name in the workbook XML, loads its worksheet part, and returns the
    ''' document with its relationship id. Throws if no sheet has that name or if the sheet has no
    ''' r:id.
    ''' </summary>
    Private Function GetWorksheetXMLDoc(ByVal xlDoc As DocumentFormat.OpenXml.Packaging.SpreadsheetDocument, _
                                        ByVal sheetName As String) As Collection
        Dim wbDoc As XmlDocument = New XmlDocument
        wbDoc.Load(xlDoc.WorkbookPart.GetStream)
        Dim nt As New NameTable
        Dim nsm As New XmlNamespaceManager(nt)
        nsm.AddNamespace("d", "http://schemas.openxmlformats.org/spreadsheetml/2006/main")

        'get the sheet node with the specified name
        Dim sheetNodeXPath As String = String.Format("//d:sheet[@name={0}]", ToXPathLiteral(sheetName))
        Dim sheetNode As XmlNode = wbDoc.SelectSingleNode(sheetNodeXPath, nsm)
        Dim sheetDoc As New XmlDocument(nt)
        If sheetNode IsNot Nothing Then
            Dim sheetRelId As XmlAttribute = sheetNode.Attributes("r:id")
            If sheetRelId IsNot Nothing Then
                Dim sheetRelIdAsString As String = sheetRelId.Value
                Dim returnCol As New Collection
                sheetDoc.Load(xlDoc.WorkbookPart.GetPartById(sheetRelIdAsString).GetStream)
                returnCol.Add(sheetDoc)
                returnCol.Add(sheetRelIdAsString)
                Return returnCol
            Else
                Throw New Exception("Couldn't open sheet " & sheetName)
            End If
        Else
            Throw New Exception("Couldn't open sheet " & sheetName)
        End If


    End Function


    ''' <summary>
    ''' Copies a template and changes the copy's document type. A macro-enabled template becomes an
    ''' .xlsm macro-enabled workbook, and any other source becomes an .xlsx workbook. Returns the
    ''' new file's full path.
    ''' </summary>
    Public Function MakeWorkbookFromTemplate(ByVal templateFileName As String, _
                                             ByVal workbookFileNameMinusExtension As String) As String
        'Get filetype of template
        Dim fileType As DocumentFormat.OpenXml.SpreadsheetDocumentType
        Dim newFileType As DocumentFormat.OpenXml.SpreadsheetDocumentType
        Dim newFileExt As String = ""
        ' The template is opened read-only just to read its type, and it is closed before it is
        ' copied.
        Dim xlTempl As DocumentFormat.OpenXml.Packaging.SpreadsheetDocument = _
            DocumentFormat.OpenXml.Packaging.SpreadsheetDocument.Open(templateFileName, False)
        fileType = xlTempl.DocumentType
        xlTempl.Close()

        If fileType = SpreadsheetDocumentType.MacroEnabledTemplate Then
            newFileType = SpreadsheetDocumentType.MacroEnabledWorkbook
            newFileExt = ".xlsm"
        Else
            newFileType = SpreadsheetDocumentType.Workbook
            newFileExt = ".xlsx"
        End If

        Dim newFileFullName As String = workbookFileNameMinusExtension & newFileExt
        ' File.Copy without overwrite throws if a file with the new name already exists.
        System.IO.File.Copy(templateFileName, newFileFullName)
        Dim xlworkBook As DocumentFormat.OpenXml.Packaging.SpreadsheetDocument = _
                        DocumentFormat.OpenXml.Packaging.SpreadsheetDocument.Open(newFileFullName, True)
        ' Changing the document type sets the package's main content type to match the new
        ' extension.
        xlworkBook.ChangeDocumentType(newFileType)
        xlworkBook.Close()

        Return newFileFullName

    End Function

    ''' <summary>
    ''' Converts a one-based column number to at most two letters: 1 gives A, 27 gives AA, 28 gives
    ''' AB. Gives valid names for 1 through 702, which is ZZ.
    ''' </summary>
    Private Function GetColumnNameFromInt(ByVal colIndex As Integer) As String
        If colIndex > 26 Then
            ' Multiples of 26 end in Z, so the first letter is one lower: 52 \ 26 = 2, minus 1
            ' gives A, so the result is AZ.
            If colIndex Mod 26 = 0 Then
                'multiple of 26
                Return Chr(64 + (colIndex \ 26) - 1) + "Z"
            Else
                Return Chr(64 + (colIndex \ 26)) + Chr(64 + (colIndex Mod 26))
            End If
        Else
            Return Chr(64 + colIndex)
        End If

    End Function

End Class
