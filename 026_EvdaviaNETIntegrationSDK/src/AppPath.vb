Public Module AppPath
    Public Function getExecutingPath() As String
        Dim strPath As String

        strPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase)
        strPath = strPath.Replace("file:\", "")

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

End Module
