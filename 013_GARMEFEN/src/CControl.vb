''' <summary>
''' The program's settings file. An empty name means garmefen.ini in the program's folder. The
''' default property reads one setting; a missing file, section or setting reads as "".
''' </summary>
Public Class CControl

    Private Const DEFAULT_ININAME As String = "garmefen.ini"
    Private mstrININame As String

    Public Sub New(ByVal ININame As String)
        If ININame = "" Then ININame = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, DEFAULT_ININAME)
        mstrININame = ININame
    End Sub

    Public ReadOnly Property ININame() As String
        Get
            Return mstrININame
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Name As String, Optional ByVal Section As String = "Publisher") As String
        Get
            Return CStr(modCommonExtensions.GetINIString(Section, Name, mstrININame)) & ""
        End Get
    End Property

End Class
