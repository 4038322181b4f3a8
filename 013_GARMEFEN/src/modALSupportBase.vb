''' <summary>
''' Helpers shared by the business objects.
''' </summary>
Module modALSupportBase

    ''' <summary>
    ''' Releases a COM object fully and clears the caller's variable; Nothing is ignored.
    ''' </summary>
    Public Sub ReleaseCOMObject(ByRef objCOM As Object)
        If Not objCOM Is Nothing Then
            If System.Runtime.InteropServices.Marshal.IsComObject(objCOM) Then
                System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objCOM)
            End If
            objCOM = Nothing
        End If
    End Sub

End Module
