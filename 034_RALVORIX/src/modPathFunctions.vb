''' <summary>
''' The path helpers that ucExplorer calls. GARMEFEN's modCommonExtensions and GARVOFEN's ALEntity
''' hold the same helpers, but not where this part can reach them (this part does not use GARMEFEN,
''' and ALEntity's is Private).
''' </summary>
Friend Module modPathFunctions

    ''' <summary>
    ''' Adds a closing backslash when there is none; an empty path stays empty.
    ''' </summary>
    Public Function WrapPath(ByVal Path As String) As String
        If Path.Length = 0 Then Return ""
        Return Path & IIf(Right$(Path, 1) = "\", "", "\")
    End Function

    ''' <summary>
    ''' Returns the last backslash-separated segment. A trailing backslash yields an empty string.
    ''' </summary>
    Public Function StripFileFromPath(ByVal FullPath As String) As String
        Dim aryPath() As String = Split(FullPath, "\")
        Return aryPath(UBound(aryPath))
    End Function

End Module
