#Region "Imports"

Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices

#End Region

''' <summary>
''' Handles access to the ini file which has some ini file settings.
''' </summary>
''' <remarks></remarks>
Public Class CINIFile

#Region "API - Imports"

    ''' <summary>
    ''' As the Windows profile call (not to be had here), read by GARMEFEN's settings reader. It
    ''' returns the number of characters copied, not counting the terminator, and truncates values
    ''' longer than the buffer.
    ''' </summary>
    Private Function GetPrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, _
                    ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder, _
                    ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        Dim objSettings As New GARMEFEN.CControl(lpFileName)
        Dim strValue As String = objSettings(lpKeyName, lpApplicationName)
        If strValue = "" Then strValue = lpDefault
        If strValue.Length > nSize - 1 Then strValue = strValue.Substring(0, nSize - 1)
        lpReturnedString.Append(strValue)
        Return strValue.Length
    End Function
    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Long

#End Region

#Region "Variables"

    Private strINIFile As String

#End Region

#Region "New"

    ''' <summary>
    ''' Uses the default ini file name - which is the assembly name
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' The default file sits next to the executable and is named after the assembly, e.g.
        ' assembly "Tool" reads "Tool.ini".
        Dim strFile As String = IO.Path.Combine(My.Application.Info.DirectoryPath, My.Application.Info.AssemblyName & ".ini")
        strINIFile = strFile

        ' A missing file makes construction fail, so every caller has to catch this before reading
        ' any setting.
        If Not DoesFileExist(strFile) Then
            Throw New Exception("No ini file found")
        End If
    End Sub

    ''' <summary>
    ''' Allows you to specify the location of the ini file 
    ''' </summary>
    ''' <param name="INIFile">An ini file location</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal INIFile As String)
        strINIFile = INIFile
        
        If Not DoesFileExist(strINIFile) Then
            Throw New Exception("No ini file found : " & strINIFile)
        End If
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Allows access to getting or settting any item in the ini file.
    ''' </summary>
    ''' <value>The value</value>
    ''' <returns>The value held by the key</returns>
    ''' <remarks></remarks>
    Default Public Property Setting(ByVal Name As String, Optional ByVal Section As String = "Main", Optional ByVal DefaultIfBlank As String = "") As Object
        Get

#Region "Get Setting"

            ' A missing key and a key with an empty value both come back as "", so both fall back
            ' to DefaultIfBlank.
            Dim INIValue As String = GetINIString(Section, Name, strINIFile)

            If String.IsNullOrEmpty(INIValue) Then
                INIValue = DefaultIfBlank
            End If
            Return INIValue


#End Region

        End Get
        Set(ByVal Value As Object)

#Region "Save Setting"

            ' The value is written as text with CStr. DefaultIfBlank plays no part in a write.
            SaveSetting(Name, CStr(Value), Section)

#End Region

        End Set
    End Property

    Public ReadOnly Property SettingDouble(ByVal Name As String, Optional ByVal Section As String = "Main", Optional ByVal DefaultIfBlank As Double = 0) As Double
        Get
            Dim INIValue As String = GetINIString(Section, Name, strINIFile)

            If String.IsNullOrEmpty(INIValue) Then
                INIValue = DefaultIfBlank.ToString
            End If

            ' Text that does not parse as a number also yields the default, e.g. "abc" with
            ' default 5 returns 5.
            If Not IsNumeric(INIValue) Then
                Return DefaultIfBlank
            Else
                Return CDbl(INIValue)
            End If
        End Get
    End Property
    

#End Region

#Region "Procedures"

    ''' <summary>
    ''' Checks to see if a file exists already
    ''' </summary>
    ''' <param name="strName">Full path of the file</param>
    ''' <param name="blnThrowException">If set to true and the file does not exist it will throw an error message</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function DoesFileExist(ByVal strName As String, Optional ByVal blnThrowException As Boolean = False) As Boolean

        ' File.Exists is False for an empty path, so an empty name always reports not found.
        If Len(strName) > 0 And IO.File.Exists(strName) Then
            Return True
        Else
            If blnThrowException Then
                Throw New Exception("File does not exist [" & strName & "]")
            Else
                Return False
            End If
        End If

    End Function

    Private Function GetINIString(ByVal strSection As String, ByVal strSetting As String, ByVal INIFileName As String) As Object
        Dim lngLength As Integer
        Dim sb As New StringBuilder(256)

        Try
            ' The 256-character buffer caps each value at 255 characters.
            lngLength = GetPrivateProfileString(strSection, strSetting, "", sb, sb.Capacity, INIFileName)

            If lngLength > 0 Then
                ' Only the reported length is kept, which drops any unused buffer space after the
                ' value.
                Return Left(sb.ToString, lngLength)
            Else
                Return ""
            End If
        Catch ex As Exception
            Throw ex
        Finally
        End Try

    End Function

    Private Sub SaveSetting(ByVal Name As String, ByVal Value As String, Optional ByVal Section As String = "Main")

        SaveINISetting(Section, Name, Value, strINIFile)

    End Sub

    Private Sub SaveINISetting(ByVal strSection As String, ByVal strSetting As String, ByVal strValue As String, ByVal INIFileName As String)

        WritePrivateProfileString(strSection, strSetting, strValue, INIFileName)

    End Sub

#End Region

End Class
