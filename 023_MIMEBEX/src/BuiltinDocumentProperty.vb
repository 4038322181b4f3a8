Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml

''' <summary>
''' MIMEBEX equivalent of Excel Workbook BuiltinDocumentProperty 
''' </summary>
''' <remarks>
''' BuiltinDocumentProperty is extracted by the ValueGet event  
''' on each call made to the BuiltinDocumentProperty Value property. 
''' BuiltinDocumentProperty is updated by triggering mobjDocCurrProp events
''' into XDocPropCore DOcument object.
''' </remarks>
Public Class BuiltinDocumentProperty

    ''' <summary>
    ''' Change value event handler
    ''' </summary>
    Public Event ValueSet(ByVal elementTagName As String, ByVal value As String)

    ''' <summary>
    ''' Get value event handler
    ''' </summary>
    Public Event ValueGet(ByVal elementTagName As String)

#Region "Privates"

    ''' <summary>
    ''' Value
    ''' </summary>
    Private mstrValue As String

    ''' <summary>
    ''' File docProps/core.xml element tag name
    ''' </summary>
    Private mstrElementTagName As String

#End Region

#Region "Constructor, Init etc"

    Friend Sub New(ByVal elementTagName As String)
        mstrElementTagName = elementTagName
    End Sub


    ''' <summary>
    ''' Sets value after read
    ''' </summary>
    ''' <param name="val">Read value</param>
    Friend Sub SetReadValue(ByVal val As String)
        mstrValue = val
    End Sub

#End Region

#Region "Properties"
    ''' <summary>
    ''' Builtin document property String value
    ''' </summary>
    Public Property Value() As String
        Get
            ' The handler refreshes mstrValue through SetReadValue before it is returned. Without
            ' a handler, this returns the last stored value, which is Nothing at first.
            RaiseEvent ValueGet(mstrElementTagName)
            Return mstrValue
        End Get
        Set(ByVal value As String)
            ' The value is not stored here. It becomes visible on the next read only if the
            ' handler writes it and calls SetReadValue.
            RaiseEvent ValueSet(mstrElementTagName, value)
        End Set
    End Property


#End Region

End Class
