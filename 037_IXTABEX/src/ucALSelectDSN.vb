''' <summary>
''' An ODBC data source name, chosen from the DSN list with frmSelectDSN. It is the select control of
''' RALVORIX, built here beside the DSN list and form that it drives.
''' </summary>
Public Class ucALSelectDSN
    Inherits RALVORIX.ucInheritableSelectControl

    ''' <summary>
    ''' Cancel, or OK with nothing picked, leaves the text as it was.
    ''' </summary>
    Public Overrides Sub SelectData()
        Dim strDSN As String = UserSelectDSN()
        If strDSN <> "" Then MyValue = strDSN
    End Sub

    Protected Overrides ReadOnly Property Selectable() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Sub New()

    End Sub

    Public Sub New(ByVal Caption As String)
        MyBase.New(Caption)
    End Sub

    Public Sub New(ByVal Caption As String, ByVal Value As String)
        MyBase.New(Caption, Value)
    End Sub

End Class
