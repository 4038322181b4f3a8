Public Module AppPath
    Public Function getExecutingPath() As String
        Dim strPath As String

        strPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase)
        ' CodeBase is a file URI: "file:\C:\..." on Windows, "file:/..." under Mono.
        strPath = strPath.Replace("file:\", "").Replace("file:", "")

        Return strPath
    End Function

    Public Function getExecutingPathII(ByRef objInteg As Integrator) As String
        Dim strPath As String
        strPath = objInteg.GetType.Assembly.CodeBase
        MsgBox(strPath)
        strPath = System.Reflection.Assembly.GetExecutingAssembly().CodeBase.ToString()
        MsgBox(strPath)
        Return strPath
    End Function

    ''' <summary>
    ''' Keeps everything up to and including the last backslash, so "C:\App\Lic.dll" gives
    ''' "C:\App\". A path with no backslash gives an empty string.
    ''' </summary>
    Public Function StripPathFromFile(ByVal FullPath As String) As String
        Dim strReversedString As String
        Dim lngPos As Long

        strReversedString = StrReverse(FullPath)

        lngPos = InStr(strReversedString, "\")

        If lngPos > 0 Then
            strReversedString = Mid(strReversedString, CInt(lngPos))
            strReversedString = StrReverse(strReversedString)
        Else
            strReversedString = ""
        End If

        Return strReversedString

    End Function

    ''' <summary>
    ''' The connection string of the repository whose file is given. Where no Jet engine is to be had,
    ''' the repository is a database on a server and its file (evdavia.svd) holds that database's
    ''' connection string as text; a Jet database file is reached through JetConnectionString.
    ''' </summary>
    Public Function RepositoryConnectionString(ByVal RepositoryFile As String, ByVal JetConnectionString As String) As String
        If System.IO.File.Exists(RepositoryFile) Then
            Dim strText As String = System.IO.File.ReadAllText(RepositoryFile).Trim()
            If strText.IndexOf(ChrW(0)) < 0 Then Return strText
        End If
        Return JetConnectionString
    End Function

End Module
