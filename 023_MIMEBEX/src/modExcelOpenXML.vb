' Shared helpers for the workbook classes. SetNamedRange edits definedName elements in a
' workbook's WBXDocument. The sheet loaders find a sheet's part through the global gMainWorkbook
' and load it as an XmlDocument. The column functions convert between column letters and numbers
' and build cell ids. gMainWorkbook must be set before any sheet loader runs, since each of them
' reads the package through it.
Imports System.Xml
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports System.Xml.Linq
Imports System.Linq
Imports System.Reflection
Imports <xmlns="http://schemas.openxmlformats.org/spreadsheetml/2006/main">

Module modExcelOpenXML

    Public Const worksheetSchema As String = "http://schemas.openxmlformats.org/spreadsheetml/2006/main"
    Public Const sharedStringSchema As String = "http://schemas.openxmlformats.org/spreadsheetml/2006/main"

    ''' <summary>
    ''' Every sheet loader here reads from this package, while SetNamedRange works on the Workbook
    ''' it is passed.
    ''' </summary>
    Public gMainWorkbook As Workbook

    '-- Defined Names Values
    Public Sub SetNamedRange(ByVal wb As Workbook, ByVal name As String, ByVal value As String, _
                Optional ByVal sheet As String = "", _
                Optional ByVal Hidden As Boolean = False, Optional ByVal ForceAdd As Boolean = False)
        Dim definedNamesNodes As XElement
        Dim definedNameNode As XElement
        Dim definedNameNodeToBeUpdated As XElement
        Dim tmpNode As XElement

        '-- Get "definedNames" node
        definedNamesNodes = (From node In wb.WBXDocument...<definedNames> _
            Select node).FirstOrDefault

        ' When no definedNames element exists one is created. Schema order puts it after sheets,
        ' functionGroups and externalReferences, so it goes after whichever of those comes last,
        ' or at the end of workbook if none exist.
        If definedNamesNodes Is Nothing Then
            '-- No definedNames. Add one !
            definedNamesNodes = <definedNames></definedNames>

            tmpNode = (From node In wb.WBXDocument...<workbook> _
                       Select node).FirstOrDefault

            Dim precedingNode As XElement = tmpNode.<sheets>.Concat(tmpNode.<functionGroups>).Concat(tmpNode.<externalReferences>).LastOrDefault
            If precedingNode Is Nothing Then
                tmpNode.Add(definedNamesNodes)
            Else
                precedingNode.AddAfterSelf(definedNamesNodes)
            End If
        End If

        ' Without a sheet the lookup ignores localSheetId, so it can also match a sheet-scoped
        ' name of the same spelling.
        If sheet = "" Then
            '-- Find the definedName node
            definedNameNode = (From node In wb.WBXDocument...<definedName> _
                   Where node.@name = name Select node).FirstOrDefault

        Else
            definedNameNode = (From node In wb.WBXDocument...<definedName> _
                               Where node.@name = name And _
                                     node.@localSheetId = CStr(wb.Sheets(sheet).Index - 1) _
                               Select node).FirstOrDefault
        End If


        ' A found node only has its text replaced, and Hidden is not applied then. ForceAdd skips
        ' the update and adds a new element even when one with that name already exists.
        If (definedNameNode IsNot Nothing) And (Not ForceAdd) Then
            '-- Defined name found. Update its value.
            definedNameNode.Value = value
        Else
            '-- If Defined name not found, add one.
            If sheet = "" Then
                definedNameNodeToBeUpdated = <definedName name=<%= name %>><%= value %></definedName>
            Else
                ' localSheetId is the zero-based sheet position, e.g. a sheet with Index 2 is
                ' written as 1.
                definedNameNodeToBeUpdated = <definedName name=<%= name %> localSheetId=<%= wb.Sheets(sheet).Index - 1 %>><%= value %></definedName>
            End If

            If Hidden Then
                definedNameNodeToBeUpdated.@hidden = "1"
            End If

            '-- Keep All the Defined Names in order. Find any existing definedName node with name > The defined name we are adding.
            tmpNode = (From node In wb.WBXDocument...<definedName> _
                  Where node.@name >= name Select node).FirstOrDefault

            ' The new node goes before the first definedName whose name compares greater or equal,
            ' e.g. adding "Beta" to "Alpha","Gamma" lands before "Gamma". With no such node it is
            ' appended to definedNames.
            If tmpNode Is Nothing Then
                '-- Add after "definedNames" node.
                definedNamesNodes.Add(definedNameNodeToBeUpdated)
            Else
                tmpNode.AddBeforeSelf(definedNameNodeToBeUpdated)
            End If

        End If
    End Sub

    Public Function GetWorksheetDocument(ByVal sheetNumber As Integer, ByRef sheetRelId As String, ByRef sheetName As String) As XmlDocument
        Dim wsDocument As XmlDocument

        Dim sheetRelationshipId As String

        ' The relationship id is built as "rId" plus the number, e.g. 3 becomes "rId3", so the
        ' number must equal the id the package gave that sheet.
        sheetRelationshipId = "rId" & sheetNumber

        Dim nt As New NameTable
        Dim nsManager As New XmlNamespaceManager(nt)
        nsManager.AddNamespace("d", worksheetSchema)

        wsDocument = New XmlDocument(nt)
        Using sheetStream As System.IO.Stream = gMainWorkbook.OXMLDocument.WorkbookPart.GetPartById(sheetRelationshipId).GetStream()
            wsDocument.Load(sheetStream)
        End Using
        sheetRelId = sheetRelationshipId

        '-- Get Sheet Name
        Dim wbDoc As New XmlDocument
        Using wbStream As System.IO.Stream = gMainWorkbook.OXMLDocument.WorkbookPart.GetStream
            wbDoc.Load(wbStream)
        End Using

        Dim sheetsNodeList As XmlNodeList = wbDoc.GetElementsByTagName("sheet")

        ' sheetName is taken from the workbook's sheet element whose r:id equals the id just used,
        ' and is left unchanged if none matches.
        For Each sheetNode As XmlElement In sheetsNodeList
            If sheetNode.Attributes("r:id").Value = sheetRelId Then
                sheetName = sheetNode.Attributes("name").Value
                Exit For
            End If
        Next

        Return wsDocument
    End Function

    Public Function GetWorksheetDocument(ByVal sheetName As String, ByRef sheetRelId As String) As XmlDocument

        Return _GetWorkSheetDocument("name", sheetName, sheetRelId)
    End Function

    ''' <summary>
    ''' Loads the sheet whose sheet element has the given attribute value. It returns Nothing with
    ''' sheetRelID empty when no element matches or the match has no r:id.
    ''' </summary>
    Private Function _GetWorkSheetDocument(ByVal searchByWhichSheetAttribute As String, _
                                           ByVal searchAttributeValue As String, ByRef sheetRelID As String) As XmlDocument

        Dim sheetDoc As XmlDocument
        Dim wbDoc As XmlDocument
        Dim nt As NameTable
        Dim nsManager As XmlNamespaceManager
        Dim xPathSelector As String
        Dim sheetNode As XmlNode
        Dim tmpAttr As XmlAttribute
        Dim tmpStr As String

        sheetDoc = Nothing
        wbDoc = New XmlDocument

        sheetRelID = ""
        Using wbStream As System.IO.Stream = gMainWorkbook.OXMLDocument.WorkbookPart.GetStream
            wbDoc.Load(wbStream)
        End Using

        nt = New NameTable
        nsManager = New XmlNamespaceManager(nt)
        nsManager.AddNamespace("d", worksheetSchema)

        ' For example, the name Data gives //d:sheet[@name='Data'], with ToXPathLiteral choosing
        ' the quoting.
        xPathSelector = String.Format("//d:sheet[@{0}={1}]", searchByWhichSheetAttribute, ToXPathLiteral(searchAttributeValue))

        '-- Find sheet element having the sheetName
        sheetNode = wbDoc.SelectSingleNode(xPathSelector, nsManager)

        If sheetNode IsNot Nothing Then
            tmpAttr = sheetNode.Attributes("r:id")
            If tmpAttr IsNot Nothing Then
                tmpStr = tmpAttr.Value

                sheetDoc = New XmlDocument(nt)
                Using sheetStream As System.IO.Stream = gMainWorkbook.OXMLDocument.WorkbookPart.GetPartById(tmpStr).GetStream
                    sheetDoc.Load(sheetStream)
                End Using

                sheetRelID = tmpStr
            End If
        End If

        Return sheetDoc
    End Function

    ''' <summary>
    ''' XPath 1.0 literals cannot escape quotes, so the value is wrapped in whichever quote it
    ''' lacks. A value holding both is split into concat parts, e.g. O'Brien "x" gives concat('O',
    ''' "'", 'Brien "x"').
    ''' </summary>
    Friend Function ToXPathLiteral(ByVal value As String) As String
        If Not value.Contains("'") Then Return "'" & value & "'"
        If Not value.Contains("""") Then Return """" & value & """"
        Return "concat('" & value.Replace("'", "', ""'"", '") & "')"
    End Function

    Private Function _GetWorkSheetXDocument(ByVal searchByWhichSheetAttribute As String, _
                                           ByVal searchAttributeValue As String, ByRef sheetRelID As String) As XDocument

        Dim sheetDoc As XDocument
        Dim wbDoc As XmlDocument
        Dim nt As NameTable
        Dim nsManager As XmlNamespaceManager
        Dim xPathSelector As String
        Dim sheetNode As XmlNode
        Dim tmpAttr As XmlAttribute
        Dim tmpStr As String

        sheetDoc = Nothing
        wbDoc = New XmlDocument

        ' sheetRelID stays empty when no sheet element or no r:id matches.
        sheetRelID = ""
        wbDoc.Load(gMainWorkbook.OXMLDocument.WorkbookPart.GetStream)

        nt = New NameTable
        nsManager = New XmlNamespaceManager(nt)
        nsManager.AddNamespace("d", worksheetSchema)

        xPathSelector = String.Format("//d:sheet[@{0}='{1}']", searchByWhichSheetAttribute, searchAttributeValue)

        '-- Find sheet element having the sheetName
        sheetNode = wbDoc.SelectSingleNode(xPathSelector, nsManager)

        If sheetNode IsNot Nothing Then
            tmpAttr = sheetNode.Attributes("r:id")
            If tmpAttr IsNot Nothing Then
                tmpStr = tmpAttr.Value

                sheetDoc = New XDocument(nt)
                sheetRelID = tmpStr
            End If
        End If

        Return sheetDoc
    End Function

    ''' <summary>
    ''' Gives letters only for 1 to 702. For example, 28 gives 28\26=1 and 28 Mod 26=2, so "AB". A
    ''' multiple of 26 borrows one from the first letter, e.g. 52 gives "A" &amp; "Z" = "AZ".
    ''' </summary>
    Public Function GetColumnNameFromInt(ByVal colIndex As Int32) As String
        If colIndex > 26 Then
            If colIndex Mod 26 = 0 Then
                Return Chr(64 + (colIndex \ 26) - 1) & "Z"
            Else
                Return Chr(64 + (colIndex \ 26)) + Chr(64 + (colIndex Mod 26))
            End If
        End If
        Return Chr(64 + colIndex)
    End Function

    ''' <summary>
    ''' Reads base 26 with A=1: "ab" is upper-cased to AB, giving digits [1,2], so 1*26 + 2 = 28.
    ''' </summary>
    Public Function GetIntFromColumnName(ByVal colAsAlpha As String) As Long
        Dim number As Long = 0
        Dim arrayEle() As String = Nothing

        colAsAlpha = colAsAlpha.ToUpper()

        For i As Integer = 1 To colAsAlpha.Length
            Dim tmp As String = Mid(colAsAlpha, i, 1)
            If arrayEle Is Nothing Then
                ReDim arrayEle(0)
            Else
                ReDim Preserve arrayEle(UBound(arrayEle) + 1)
            End If

            arrayEle(UBound(arrayEle)) = Asc(tmp) - 64  'Asc("A") = 65
        Next

        For i As Integer = LBound(arrayEle) To UBound(arrayEle)
            number = number + CDbl(arrayEle(i)) * CDbl(System.Math.Pow(26, UBound(arrayEle) - i))
        Next

        Return number
    End Function

    '-- Assumes that Column Name will start with character and will have 1 to 3 characters.
    Public Function GetAlphaPart(ByVal str As String) As String
        Dim strAlpha As String = ""

        ' Stops at the first digit, so "AB12" gives "AB", and a string without digits comes back
        ' whole.
        For i As Integer = 1 To str.Length
            Dim tmp As String = Mid(str, i, 1)
            If Not IsNumeric(tmp) Then
                strAlpha += tmp
            Else
                Exit For
            End If
        Next

        Return strAlpha
    End Function

    ''' <summary>
    ''' Column letters come first, then the row, e.g. row 5 and column 28 give "AB5".
    ''' </summary>
    Public Function GetCellId(ByVal rowNr As Int64, ByVal colNr As Int64) As String
        Return GetColumnNameFromInt(colNr) & CStr(rowNr)
    End Function

End Module
