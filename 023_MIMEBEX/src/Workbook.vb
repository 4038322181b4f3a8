Imports <xmlns="http://schemas.openxmlformats.org/spreadsheetml/2006/main">

Public Class Workbook
    Private mxlDoc As DocumentFormat.OpenXml.Packaging.SpreadsheetDocument
    Private mxdocWB As Xml.Linq.XDocument
    Private mxdocSharedString As Xml.Linq.XDocument
    Private mlngDateNumFmtId As Long
    Private mblnDateNumFmtSet As Boolean
    Private mobjSheets As Sheets
    Private mobjNames As Names
    Private mobjDocProps As BuiltinDocumentProperties
    Private mstrFileName As String
    'Below we implement most of the Excel VBA FileFormat enumeration
    'We don't have an XLSB type in the OpenXML SDK
    Public Const xlOpenXMLWorkbook As Long = 51
    Public Const xlOpenXMLWorkbookMacroEnabled As Long = 52
    Public Const xlExcel12 As Long = 50
    Public Const xlExcel8 As Long = 56
    Public Const xlOpenXMLTemplateMacroEnabled As Long = 53
    Public Const xlOpenXMLTemplate As Long = 54
    Private Const CUSTOM_NUMFMT_OFFSET As Integer = 163

    Friend ReadOnly Property OXMLDocument() As DocumentFormat.OpenXml.Packaging.SpreadsheetDocument
        Get
            Return mxlDoc
        End Get
    End Property
    Friend ReadOnly Property WBXDocument() As Xml.Linq.XDocument
        Get
            'Ideally would like to do this in the constructor but the OpenXML SDK doesn't allow
            'reading and writing to the same file at the same time
            If mxdocWB Is Nothing = True Then
                ' Loaded once and kept; visibility changes live only in this XDocument until Save
                ' writes it back to the part.
                Using srWB As New System.IO.StreamReader(OXMLDocument.WorkbookPart.GetStream())
                    mxdocWB = Xml.Linq.XDocument.Load(srWB)
                End Using
            End If
            Return mxdocWB
        End Get
    End Property


    Friend ReadOnly Property SharedStringXDocument() As Xml.Linq.XDocument
        Get
            If mxdocSharedString Is Nothing = True Then
                Using srSS As New System.IO.StreamReader(OXMLDocument.WorkbookPart.SharedStringTablePart.GetStream())
                    mxdocSharedString = Xml.Linq.XDocument.Load(srSS)
                End Using
            End If
            Return mxdocSharedString
        End Get
    End Property
    Friend Sub New(ByVal fileName As String)
        InitialiseMe(fileName)
    End Sub
    Private Sub InitialiseMe(ByVal fileName As String)
        ' The second argument opens the package for editing.
        mxlDoc = DocumentFormat.OpenXml.Packaging.SpreadsheetDocument.Open(fileName, True)
        mstrFileName = fileName
        mobjSheets = New Sheets(Me)
    End Sub
    ReadOnly Property Application() As Application
        Get
            ' Each call returns a new Application whose ActiveWorkbook is this workbook.
            Application = New Application
            Application.ActiveWorkbook = Me
        End Get
    End Property

    Public ReadOnly Property Sheets() As Sheets
        Get
            Return mobjSheets
        End Get
    End Property
    Public ReadOnly Property Worksheets() As Sheets
        Get
            Return mobjSheets
        End Get
    End Property
    Public ReadOnly Property Names() As Names
        Get
            If mobjNames Is Nothing = True Then
                mobjNames = New Names(Me)
            End If
            Return mobjNames
        End Get
    End Property
    Public ReadOnly Property BuiltinDocumentProperties() As BuiltinDocumentProperties
        Get
            ' Created on first use and reused afterwards.
            If mobjDocProps Is Nothing = True Then mobjDocProps = New BuiltinDocumentProperties(mxlDoc)
            Return mobjDocProps
        End Get
    End Property
#Region "Date Format related functions"
    Public ReadOnly Property DateNumFmtId() As Long
        Get
            EnsureDateFormatSet()
            Return mlngDateNumFmtId
        End Get
    End Property

    Public ReadOnly Property ActiveSheet() As Worksheet
        Get
            Return Nothing
        End Get
    End Property

    Private Sub EnsureDateFormatSet()
        'This public property will allow callers to acquire the 
        'correct number format to work with values that equate to dateimes
        'If the current workbook already has a dd/mm/yyyy number format then this can be used
        'if not we will have to create the custom number format
        If mblnDateNumFmtSet = True Then Exit Sub
        'Load the styles XML so we can search for the correct number format
        Dim dxml As Xml.XmlDocument = New Xml.XmlDocument
        Using stmStylesIn As IO.Stream = mxlDoc.WorkbookPart.WorkbookStylesPart.GetStream()
            dxml.Load(stmStylesIn)
        End Using
        'Search the styles part of the workbook for a match to our custom number format
        'If we need to add the numFmt element
        Dim xelnumfmts As Xml.XmlNodeList
        Dim lngNumFmtIdDateFmt As Long
        Dim shtNumFmtIdDateFmt As Short
        Dim xelNumFmt As Xml.XmlElement
        Dim xelNumFmtNew As Xml.XmlElement
        Dim xelCellXfs As Xml.XmlElement
        ' An empty numFmts with count 0 is created so the later lookup of numFmts at index 0
        ' always finds an element.
        If dxml.GetElementsByTagName("numFmts").Count = 0 Then
            'Here we need to add the numFmts element!
            Dim xel As Xml.Linq.XElement = <numFmts count="0" xmlns="http://schemas.openxmlformats.org/spreadsheetml/2006/main"></numFmts>
            ' The new element is placed before the existing children because numFmts must be the
            ' first child of styleSheet.
            dxml.GetElementsByTagName("styleSheet")(0).InnerXml = xel.ToString() + dxml.GetElementsByTagName("styleSheet")(0).InnerXml
            'This ugly call below gets rid of the xmlns="" that getts thrown into the
            'empty element causing us a problem
            dxml.InnerXml = dxml.InnerXml
        End If

        Dim dismtids As IOrderedEnumerable(Of Long)
        dismtids = From xnfmt As Xml.XmlNode In dxml.GetElementsByTagName("numFmt")
                   Let fmtid = CLng(xnfmt.Attributes("numFmtId").Value)
                   Where xnfmt.Attributes("formatCode").Value = "dd/mm/yyyy;@"
                   Select fmtid
                   Order By fmtid Descending
        'Take the greatest fmtid value this is the one from our offset that we need Or nothing
        If dismtids.Count > 0 Then
            lngNumFmtIdDateFmt = dismtids.First()
            'Search style XF records for a numFmtId that matches our dateformat
            xelnumfmts = CType(dxml.GetElementsByTagName("cellXfs")(0), Xml.XmlElement).GetElementsByTagName("xf")
            Dim blnXfFound As Boolean = False
            For i As Integer = 0 To xelnumfmts.Count - 1
                ' The xf whose numFmtId matches is found by position; the value kept below is that
                ' position in cellXfs, not the numFmtId. If no xf uses the format, a new xf is
                ' added for it.
                If CDbl(xelnumfmts(i).Attributes("numFmtId").Value) = lngNumFmtIdDateFmt Then
                    shtNumFmtIdDateFmt = i
                    blnXfFound = True
                    Exit For
                End If
            Next
            If blnXfFound = False Then
                xelCellXfs = CType(dxml.GetElementsByTagName("cellXfs")(0), Xml.XmlElement)
                Dim xnDateXf As Xml.XmlNode = xelnumfmts(0).Clone()
                xnDateXf.Attributes("numFmtId").Value = lngNumFmtIdDateFmt
                xnDateXf.Attributes("xfId").Value = 0
                If xnDateXf.Attributes("applyNumberFormat") Is Nothing Then
                    xnDateXf.Attributes.Append(dxml.CreateAttribute("applyNumberFormat"))
                End If
                xnDateXf.Attributes("applyNumberFormat").Value = "1"
                xelCellXfs.AppendChild(xnDateXf)
                shtNumFmtIdDateFmt = xelCellXfs.Attributes("count").Value
                Dim xacXfCount As Xml.XmlAttribute = xelCellXfs.Attributes("count")
                xacXfCount.Value = xacXfCount.Value + 1
                Using stmStylesXf As IO.Stream = mxlDoc.WorkbookPart.WorkbookStylesPart.GetStream(IO.FileMode.Create)
                    dxml.Save(stmStylesXf)
                End Using
            End If

            'Have acquired the numFmt that matches we don't need to go any further
            mlngDateNumFmtId = shtNumFmtIdDateFmt
            mblnDateNumFmtSet = True
        Else
            'OK Now look for our nice useful number if any of the date styles match
            Dim numFmtIds As IOrderedEnumerable(Of Long)
            numFmtIds = From xnfmt As Xml.XmlNode In dxml.GetElementsByTagName("numFmt")
                        Let fmtid = CLng(xnfmt.Attributes("numFmtId").Value)
                        Select fmtid
                        Order By fmtid Descending
            'We have to add the numFmt element and a new xf record
            'We need to create a new numFmt element, we need to do this in a slightly roundabout way
            'since all new-fangled Linq to XML constructors fail to produce a stylesheet with the correct
            'namespace (incorrect namespace seems to be no problem to Excel but it's against the spec)
            xelNumFmt = dxml.GetElementsByTagName("numFmts")(0)
            Dim xar As Xml.XmlAttribute = xelNumFmt.Attributes("count")
            ' The string value is converted to a number before adding, so "3" + 1 gives 4.
            xar.Value = xar.Value + 1
            xelNumFmtNew = dxml.CreateElement("numFmt")
            Dim xatid As Xml.XmlAttribute = dxml.CreateAttribute("numFmtId")
            xelNumFmtNew.Attributes.Append(xatid)
            Dim xatnfrm As Xml.XmlAttribute = dxml.CreateAttribute("formatCode")
            xelNumFmtNew.Attributes.Append(xatnfrm)
            If numFmtIds.Count = 0 Then
                'We don't already have a number format hack a constant in
                xelNumFmtNew.Attributes("numFmtId").Value = 164
            Else
                ' A new custom format takes one more than the highest numFmtId present, so
                ' existing ids 164 and 165 give 166.
                xelNumFmtNew.Attributes("numFmtId").Value = numFmtIds.First() + 1
            End If
            xelNumFmtNew.Attributes("formatCode").Value = "dd/mm/yyyy;@"
            xelNumFmt.AppendChild(xelNumFmtNew)
            'Get rid of the rogue xmlns=""
            xelNumFmt.InnerXml = Replace(xelNumFmt.InnerXml, "xmlns=""""", "")
            'Take the first XF record as the template for the new one
            xelCellXfs = CType(dxml.GetElementsByTagName("cellXfs")(0), Xml.XmlElement)
            Dim xns As Xml.XmlNodeList = xelCellXfs.GetElementsByTagName("xf")
            ' The first xf is cloned so the new style keeps its font, fill and border and differs
            ' only in its number format.
            Dim xnnewXf As Xml.XmlNode = xns(0).Clone()
            xnnewXf.Attributes("numFmtId").Value = xelNumFmtNew.Attributes("numFmtId").Value

            ' xfId 0 ties the new cell format to the first cell style.
            xnnewXf.Attributes("xfId").Value = 0
            If xnnewXf.Attributes("applyNumberFormat") Is Nothing Then
                Dim xa As Xml.XmlAttribute = dxml.CreateAttribute("applyNumberFormat")
                xnnewXf.Attributes.Append(xa)

            End If
            xnnewXf.Attributes("applyNumberFormat").Value = "1"
            xelCellXfs.AppendChild(xnnewXf)
            ' The count is read before it is raised, so the new xf's position equals the old
            ' count; with count="5" the appended xf sits at position 5 and count becomes 6.
            mlngDateNumFmtId = xelCellXfs.Attributes("count").Value
            xar = xelCellXfs.Attributes("count")
            xar.Value = xar.Value + 1
            mblnDateNumFmtSet = True
            ' FileMode.Create empties the styles part before the new XML is written.
            Using stmStylesOut As IO.Stream = mxlDoc.WorkbookPart.WorkbookStylesPart.GetStream(IO.FileMode.Create)
                dxml.Save(stmStylesOut)
            End Using
        End If
        'we're done!
    End Sub
#End Region
    Friend Sub SetWorksheetVisibility(ByVal sheetName As String, ByVal isVisible As Boolean)
        'make this simple by switching out the hidden text
        Dim xelsheet As Xml.Linq.XElement
        ' Names are matched exactly and case-sensitively; a name with no sheet leaves xelsheet
        ' Nothing and the next member access throws.
        xelsheet = (From node In Me.WBXDocument...<sheet>
                    Where node.@name = sheetName).FirstOrDefault()
        If isVisible = True Then
            'this assumes that the default visibility is visible - hidden being the
            'abnormal situation
            If xelsheet.@state Is Nothing = False Then xelsheet.@state = Nothing
        Else
            xelsheet.@state = "hidden"
        End If
        'We will effect the save when the workbook object is committed
    End Sub

    Public ReadOnly Property OXMLWorkbookType() As DocumentFormat.OpenXml.SpreadsheetDocumentType
        Get
            Return mxlDoc.DocumentType
        End Get

    End Property

    Public ReadOnly Property FileFormat() As Long
        Get
            Dim xlsbf As Long
            Select Case mxlDoc.DocumentType
                Case DocumentFormat.OpenXml.SpreadsheetDocumentType.Workbook
                    xlsbf = xlOpenXMLWorkbook
                Case DocumentFormat.OpenXml.SpreadsheetDocumentType.MacroEnabledWorkbook
                    xlsbf = xlOpenXMLWorkbookMacroEnabled
                Case DocumentFormat.OpenXml.SpreadsheetDocumentType.Template
                    xlsbf = xlOpenXMLTemplate
                Case DocumentFormat.OpenXml.SpreadsheetDocumentType.MacroEnabledTemplate
                    xlsbf = xlOpenXMLTemplateMacroEnabled
                Case Else
                    ' Any document type other than the four mapped above throws.
                    Throw New Exception("Unknown file format on OpenXML on workbook")
            End Select
            Return xlsbf
        End Get
    End Property

    Friend Function GetWorksheetVisibility(ByVal sheetName As String) As Boolean
        Dim xelsheet As Xml.Linq.XElement
        Dim retval As Boolean = True
        'we identify based on the workbook level reference rather than on the part itself
        'as we need to see if it is visible at the workbook level rather than at the level
        'of the actual part which is always assuemd to be visible (always true by design)
        xelsheet = (From node In Me.WBXDocument...<sheet>
                    Where node.@name = sheetName).FirstOrDefault()
        ' A name with no sheet leaves xelsheet Nothing, so this line throws.
        If xelsheet.@state Is Nothing = False Then
            ' Only "hidden" gives False; any other state value counts as visible.
            If xelsheet.@state.ToString() = "hidden" Then retval = False
        End If
        Return retval

    End Function
    Public Sub Close()
        ' After Close the workbook holds no open package; members using mxlDoc fail until
        ' InitialiseMe runs again.
        mxlDoc.Close()
        mxlDoc = Nothing
        mobjSheets = Nothing
        mobjDocProps = Nothing
        System.GC.Collect()
        System.GC.WaitForPendingFinalizers()
    End Sub
    Public Sub SaveAs(ByVal fileName As String, Optional ByVal FileFormat As Long = -1)
        'too many problems with programme execution occur if you attempt to save when file is open
        'Pretty ugly approach
        Save()
        ' The package must be closed before the file can be copied.
        Close()
        ' File.Copy without overwrite throws if fileName already exists.
        Try
            System.IO.File.Copy(mstrFileName, fileName)
        Finally
            'Notice that we are opening the original file again !!
            InitialiseMe(mstrFileName)
        End Try
    End Sub
    Public Sub SaveCopyAs(ByVal fileName As String)
        Save()
        Close()
        Try
            System.IO.File.Copy(mstrFileName, fileName)
        Finally
            InitialiseMe(mstrFileName)
        End Try
    End Sub
    Public Sub Save()
        'At the moment this is a horrendous hack to ensure that the XML gets written out (apart from shared strings)
        'DO NOT SET ANY MORE STUFF VIA THE SDK AFTER THIS NOTE

        For i As Integer = 1 To mobjSheets.Count
            mobjSheets(i).Save()
        Next
        'For some reason an undocumented xmlns attribute gets added to all elements in the sheets XML stream as it gets loaded by the linq to XML engine
        'This happens after the initial load not before
        'So dealing with it here and ripping it out before we save
        For Each xel In WBXDocument.Root.Descendants
            ' Remove on an empty attribute sequence does nothing, so elements without the
            ' attribute are unaffected.
            xel.Attributes(CType("xmlns", XName)).Remove()
        Next
        Me.BuiltinDocumentProperties.Save()
        'Note we don't need to actually save the shared string document strangely enough since it is held in SDK memory
        Using swWB As New System.IO.StreamWriter(OXMLDocument.WorkbookPart.GetStream(IO.FileMode.Create, IO.FileAccess.Write))
            WBXDocument.Save(swWB)
        End Using



    End Sub

End Class
