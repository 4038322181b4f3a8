Namespace Global.Evdavia.NET.Security.SDK

    ''' <summary>
    ''' Checks made before the engine is started on a logged request.
    ''' </summary>
    Public Module Assertions

        ''' <summary>
        ''' The request must be in the repository's request table; otherwise this throws.
        ''' </summary>
        Public Sub RequestAssertions(ByVal ConnectionString As String, ByVal RequestID As Long)
            Dim objData As New FENVELIN.CData(ConnectionString)
            Dim cmd As IDbCommand = objData.Connection.CreateCommand()
            cmd.CommandText = "SELECT COUNT(*) FROM request WHERE id = ?"
            Dim prm As IDbDataParameter = cmd.CreateParameter()
            prm.Value = RequestID
            cmd.Parameters.Add(prm)
            Try
                objData.Connection.Open()
                If CLng(cmd.ExecuteScalar()) = 0 Then
                    Throw New Exception("The request " & RequestID & " does not exist in the repository.")
                End If
            Finally
                objData.Connection.Close()
            End Try
        End Sub

    End Module

End Namespace
