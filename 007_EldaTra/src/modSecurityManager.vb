''' <summary>
''' Start-mode checks: IsBIC and IsSageAccBI return False in every case, so
''' CheckSecurityMasterPassword never skips on that test, while IsDCSStartMode holds only when the
''' whole upper-cased command line equals RALNEZO.
''' </summary>
Module modSecurityManager


    Public Function IsBIC() As Boolean

        Dim strAssemblyName As String = My.Application.Info.AssemblyName.ToString
        If strAssemblyName.StartsWith("RALNEZO") Then
            Return False
        Else
            Return False
        End If
    End Function

    Public Function IsSageAccBI() As Boolean

        Return False
    End Function

    Public Function IsDCSStartMode() As Boolean

        Dim strCommandLine As String = Command().ToUpper

        If strCommandLine = "RALNEZO" Then
            Return True
        Else
            Return False
        End If
    End Function

End Module
