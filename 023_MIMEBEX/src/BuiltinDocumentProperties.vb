Imports DocumentFormat.OpenXml.Packaging
Imports System.Xml.Linq
Imports System.IO
Imports System.Linq

''' <summary>
''' BuiltinDocumentProperty extraction and update.
''' </summary>
Public Class BuiltinDocumentProperties
    Private mobjOXMLDoc As SpreadsheetDocument
    Private mxdocCore As XDocument
    Private mobjDocCurrProp As BuiltinDocumentProperty  '==== the property whose event is being answered
#Region "Constructor, Init etc"
    Friend Sub New(ByVal OXMLDoc As SpreadsheetDocument)
        Me.mobjOXMLDoc = OXMLDoc
        Using reader As New System.IO.StreamReader(mobjOXMLDoc.CoreFilePropertiesPart.GetStream)
            mxdocCore = XDocument.Load(reader)
        End Using
    End Sub

    Friend ReadOnly Property XDoc() As System.Xml.Linq.XDocument
        Get
            Return mxdocCore
        End Get
    End Property


    ''' <summary>
    ''' Matching ignores case, so "Title" and "TITLE" both map to dc:title. Any other name throws.
    ''' </summary>
    Private Function GetBuiltInPropTagName(ByVal propertyName As String) As String
        propertyName = LCase(propertyName)
        Select Case propertyName
            Case "title"
                Return "dc:title"
            Case "author"
                Return "dc:creator"
            Case "comments"
                Return "dc:description"
            Case Else
                Throw New System.Exception("Unknown BuiltinDocumentProperty " & propertyName)
        End Select
    End Function

#End Region
    ''' <summary>
    ''' Document property has String type value in file core.xml
    ''' </summary>
    ''' <param name="Index">Properyname e.g. "Title"</param>
    ''' <value>String value for document property in file core.xml</value>
    ''' <returns>BuiltinDocumentProperty</returns>
    Public ReadOnly Property Item(ByVal Index As Object) As BuiltinDocumentProperty
        Get
            ' Each property handed out gets its own handlers, so every one stays wired to this document.
            Dim objProp As New BuiltinDocumentProperty(GetBuiltInPropTagName(Index))
            AddHandler objProp.ValueGet, Sub(t As String)
                                             mobjDocCurrProp = objProp
                                             mobjDocCurrProp_ValueGet(t)
                                         End Sub
            AddHandler objProp.ValueSet, Sub(t As String, v As String)
                                             mobjDocCurrProp = objProp
                                             mobjDocCurrProp_ValueSet(t, v)
                                         End Sub
            Return objProp
        End Get
    End Property

    ''' <summary>
    ''' Gets value from file core.xml element 
    ''' </summary>
    Private Sub mobjDocCurrProp_ValueGet(ByVal elementTagName As String)
        ' The prefix is dropped and elements are matched by local name only, so "dc:title" matches
        ' any element named title, whatever its namespace. The first match wins, and a missing
        ' element reads as an empty string.
        Dim tagName As String = Mid(elementTagName, InStr(elementTagName, ":") + 1)
        Dim xc As XElement = (From x As XElement In XDoc.Descendants Where x.Name.LocalName = tagName).FirstOrDefault
        mobjDocCurrProp.SetReadValue(If(xc Is Nothing, String.Empty, xc.Value))
    End Sub

    ''' <summary>
    ''' Sets String value for elemnt in xml file docProps/core.xml 
    ''' </summary>
    Private Sub mobjDocCurrProp_ValueSet(ByVal elementTagName As String, ByVal value As String)
        ' This searches below the root, so the root element itself is never matched.
        Dim tagName As String = Mid(elementTagName, InStr(elementTagName, ":") + 1)
        Dim xc As XElement = (From x As XElement In XDoc.Root.Descendants Where x.Name.LocalName = tagName).FirstOrDefault
        If xc Is Nothing Then
            xc = New XElement(XDoc.Root.GetNamespaceOfPrefix(Left(elementTagName, InStr(elementTagName, ":") - 1)) + tagName)
            XDoc.Root.Add(xc)
        End If
        xc.Value = value
        ' Writing back what the element now holds keeps the cached value the same as the XML.
        mobjDocCurrProp.SetReadValue(xc.Value)
    End Sub


#Region "Save"

    ''' <summary>
    ''' File docProps/core.xml Save
    ''' </summary>
    Friend Sub Save()

        ' FileMode.Create replaces the whole part, so the document in memory must hold every
        ' property.
        Using writer As New System.IO.StreamWriter(mobjOXMLDoc.CoreFilePropertiesPart.GetStream(System.IO.FileMode.Create, System.IO.FileAccess.Write))
            XDoc.Save(writer)
        End Using
        ' Mono's package writes its own copy of the core properties over this part when it closes, so
        ' the package's properties take the same values.
        mobjOXMLDoc.PackageProperties.Title = CoreValue("title")
        mobjOXMLDoc.PackageProperties.Creator = CoreValue("creator")
        mobjOXMLDoc.PackageProperties.Description = CoreValue("description")
    End Sub

    Private Function CoreValue(ByVal tagName As String) As String
        Dim xc As XElement = (From x As XElement In XDoc.Root.Descendants Where x.Name.LocalName = tagName).FirstOrDefault
        If xc Is Nothing Then Return Nothing
        Return xc.Value
    End Function
#End Region
End Class
