' Fills the workbook's XML views from its package. The workbook part is read into WBXDocument, and
' the shared string table, when present, into mssxDoc.
Imports System.Xml
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports System.Xml.Linq

Partial Public Class Workbook

    Private Sub LoadWBFromFile()
        Dim wbDoc As XmlDocument

        '-- Load workbook part 
        wbDoc = New XmlDocument()
        Using wbStream As System.IO.Stream = Me.OXMLDocument.WorkbookPart.GetStream()
            wbDoc.Load(wbStream)
        End Using

        Me.WBXDocument = XDocument.Parse(wbDoc.OuterXml)

        '-- Load the shared strings.
        Dim sharedStringPart As SharedStringTablePart = gMainWorkbook.OXMLDocument.WorkbookPart.SharedStringTablePart

        ' mssxDoc is left as it was when the package has no shared string part or the part holds
        ' no table.
        If sharedStringPart IsNot Nothing Then
            If sharedStringPart.SharedStringTable IsNot Nothing Then
                Dim ssDoc As New XmlDocument
                Using ssStream As System.IO.Stream = sharedStringPart.GetStream()
                    ssDoc.Load(ssStream)
                End Using
                mssxDoc = XDocument.Parse(ssDoc.OuterXml)
            End If
        End If

    End Sub

End Class
