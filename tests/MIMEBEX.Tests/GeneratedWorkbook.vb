Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging

''' <summary>
''' Writes a small workbook with the SDK: sheets "Data" (rId1) and "Other" (rId2), a shared string in
''' Data!A1, a number in Data!B1, the defined name RawData, a styles part with
''' one number format, and the core document properties. An edit, if given, changes the XML of each part
''' before it is written.
''' </summary>
Public Module GeneratedWorkbook
    Private medit As Func(Of String, String)

    Public Function Make(ByVal path As String, Optional ByVal type As SpreadsheetDocumentType = SpreadsheetDocumentType.Workbook,
                         Optional ByVal edit As Func(Of String, String) = Nothing) As String
        medit = edit
        Using doc = SpreadsheetDocument.Create(path, type)
            Dim wb = doc.AddWorkbookPart()
            WritePart(wb, "<workbook xmlns=""http://schemas.openxmlformats.org/spreadsheetml/2006/main"" xmlns:r=""http://schemas.openxmlformats.org/officeDocument/2006/relationships""><sheets>" &
                          "<sheet name=""Data"" sheetId=""1"" r:id=""rId1""/><sheet name=""Other"" sheetId=""2"" r:id=""rId2""/></sheets>" &
                          "<definedNames><definedName name=""RawData"">Data!$A$1:$B$1</definedName></definedNames></workbook>")
            WritePart(wb.AddNewPart(Of WorksheetPart)("rId1"), "<worksheet xmlns=""http://schemas.openxmlformats.org/spreadsheetml/2006/main""><dimension ref=""A1:B1""/><sheetData>" &
                          "<row r=""1""><c r=""A1"" t=""s""><v>0</v></c><c r=""B1""><v>42</v></c></row></sheetData></worksheet>")
            WritePart(wb.AddNewPart(Of WorksheetPart)("rId2"), "<worksheet xmlns=""http://schemas.openxmlformats.org/spreadsheetml/2006/main""><sheetData/></worksheet>")
            WritePart(wb.AddNewPart(Of SharedStringTablePart)("rId3"), "<sst xmlns=""http://schemas.openxmlformats.org/spreadsheetml/2006/main"" count=""1"" uniqueCount=""1""><si><t>Heading</t></si></sst>")
            WritePart(wb.AddNewPart(Of WorkbookStylesPart)("rId4"), "<styleSheet xmlns=""http://schemas.openxmlformats.org/spreadsheetml/2006/main"">" &
                          "<numFmts count=""1""><numFmt numFmtId=""164"" formatCode=""0.00""/></numFmts><fonts count=""1""><font><sz val=""11""/><name val=""Calibri""/></font></fonts><fills count=""1""><fill><patternFill patternType=""none""/></fill></fills>" &
                          "<borders count=""1""><border/></borders><cellStyleXfs count=""1""><xf numFmtId=""0"" fontId=""0"" fillId=""0"" borderId=""0""/></cellStyleXfs>" &
                          "<cellXfs count=""1""><xf numFmtId=""0"" fontId=""0"" fillId=""0"" borderId=""0"" xfId=""0""/></cellXfs></styleSheet>")
            WritePart(doc.AddCoreFilePropertiesPart(), "<cp:coreProperties xmlns:cp=""http://schemas.openxmlformats.org/package/2006/metadata/core-properties"" xmlns:dc=""http://purl.org/dc/elements/1.1/"">" &
                          "<dc:title>Template</dc:title><dc:creator>Generator</dc:creator><dc:description></dc:description></cp:coreProperties>")
        End Using
        Return path
    End Function

    Private Sub WritePart(ByVal part As OpenXmlPart, ByVal xml As String)
        If medit IsNot Nothing Then xml = medit(xml)
        Using w As New StreamWriter(part.GetStream(FileMode.Create, FileAccess.Write))
            w.Write(xml)
        End Using
    End Sub
End Module
