' Writes each XDocument in DictSheetsToBeSaved back into the package part whose relationship id is
' its key.
Imports System.IO
Imports DocumentFormat.OpenXml.Packaging

Partial Public Class Workbook

    Private Sub MakeSheetsDirty()
        Dim kvp As KeyValuePair(Of String, XDocument)
        Dim sheetXPart As OpenXmlPart
        Dim sheetStream As Stream
        Dim sheetXDoc As XDocument

        '-- First save the modified sheets.
        For Each kvp In DictSheetsToBeSaved
            sheetXDoc = kvp.Value
            sheetXPart = gMainWorkbook.OXMLDocument.WorkbookPart.GetPartById(kvp.Key)
            ' FileMode.Create truncates the part, so the saved XML replaces the old content.
            ' Finally closes the stream even if Save throws.
            sheetStream = sheetXPart.GetStream(IO.FileMode.Create)
            Try
                sheetXDoc.Save(sheetStream)
                sheetStream.Flush()
            Finally
                sheetStream.Close()
            End Try
        Next
    End Sub

End Class
