''' <summary>
''' The configuration the business objects share (GConfig). The connection value decides where the
''' repository connection string comes from:
'''   ""             SVDConnectionString of the Publisher section of the default settings file
'''   "INI:file"     the same setting, read from the named settings file
'''   "SVD:string"   the connection string after the prefix
'''   anything else  the value itself, a connection string
''' The other settings always come from the Publisher section of the settings file in use.
''' </summary>
Public Class CConfiguration

    Private Const SECTION As String = "Publisher"
    Private mobjSettings As CControl
    Private mstrSVDConnectionString As String

    Public Sub New(Optional ByVal ConnectionString As String = "")
        If ConnectionString Is Nothing Then ConnectionString = ""
        If ConnectionString.StartsWith("INI:") Then
            mobjSettings = New CControl(ConnectionString.Substring(4))
        Else
            mobjSettings = New CControl("")
        End If
        ' The settings object serves the other INI readers too (system variables, CInformation).
        If IsNothing(GAPP) Then GAPP = mobjSettings

        If ConnectionString.StartsWith("SVD:") Then
            mstrSVDConnectionString = ConnectionString.Substring(4)
        ElseIf ConnectionString = "" Or ConnectionString.StartsWith("INI:") Then
            mstrSVDConnectionString = mobjSettings("SVDConnectionString", SECTION)
        Else
            mstrSVDConnectionString = ConnectionString
        End If
    End Sub

    Public ReadOnly Property SVDConnectionString() As String
        Get
            Return mstrSVDConnectionString
        End Get
    End Property

    ''' <summary>
    ''' SQLSVD=1 marks a repository on SQL Server, as CInformation reads it.
    ''' </summary>
    Public ReadOnly Property UsingSQLServer() As Boolean
        Get
            Return mobjSettings("SQLSVD", SECTION) = "1"
        End Get
    End Property

    Public ReadOnly Property SecureMode() As Boolean
        Get
            Return mobjSettings("SecureMode", SECTION) = "1"
        End Get
    End Property

    Public ReadOnly Property UploadDataFolder() As String
        Get
            Dim strFolder As String = mobjSettings("UploadDataFolder", SECTION)
            If strFolder = "" Then Throw New UploadDataPathNotSetException
            Return strFolder
        End Get
    End Property

    Public ReadOnly Property SupportedFileFormatID() As String
        Get
            Return mobjSettings("SupportedFileFormatID", SECTION)
        End Get
    End Property

    Public ReadOnly Property SupportedFileFormatDesc() As String
        Get
            Return mobjSettings("SupportedFileFormatDesc", SECTION)
        End Get
    End Property

    Public ReadOnly Property SAASMaxQueryRowsAllowed() As Long
        Get
            Return Val(mobjSettings("SAAS_MAX_QUERY_ROWS", SECTION))
        End Get
    End Property

    Public ReadOnly Property DeleteDeliveredFile() As Boolean
        Get
            Return mobjSettings("DeleteDeliveredFile", SECTION) = "1"
        End Get
    End Property

    Public ReadOnly Property ASPRefresh() As Integer
        Get
            Return Val(mobjSettings("ASPRefresh", SECTION))
        End Get
    End Property

End Class
