' Loads a lookup from a text file: its contents are split on CRLF and the lines passed to
' Array1DTo2D, and Nothing is returned when DoesFileExist reports the file is absent.
Option Explicit On
Module modLookups

    Function GetLookupFromFile(ByVal FileName As String)
        Dim strArray As Object
        Dim strArray2 As Object
        If DoesFileExist(FileName, True) Then
            strArray = Split(GetFileAsString(FileName), vbCrLf)
            strArray2 = Array1DTo2D(strArray, False)
            GetLookupFromFile = strArray2
        Else
            GetLookupFromFile = Nothing
        End If
    End Function


End Module
