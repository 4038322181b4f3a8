' Returns the processorID of the first Win32_Processor instance WMI enumerates, or an empty string
' when none exist; Integrator.MachineKey calls it and falls back to the machine name when it
' throws.
Imports System.Security.Cryptography
Imports System.IO.Compression
Imports System.Management

Public Module MachineIdentifier
    Public Function GetProcessorID() As String
        Dim mc As New System.Management.ManagementClass("win32_processor")
        Dim moc As ManagementObjectCollection = mc.GetInstances()

        '----- MC
        Dim oTemp As String = String.Empty

        Try

            For Each mo As ManagementObject In moc
                If oTemp = "" Then
                    oTemp = mo.Properties("processorID").Value.ToString
                    Exit For
                End If
            Next

            Return oTemp.ToString

        Catch ex As Exception
            Throw ex
        Finally
            ' Errors while disposing are swallowed so they cannot replace the returned value or
            ' the exception already thrown.
            Try
                mc.Dispose()
                moc.Dispose()
                mc = Nothing
                moc = Nothing
                GC.Collect()
            Catch ex As Exception

            End Try
        End Try
        '----- MC
    End Function
End Module
