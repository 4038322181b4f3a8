''' <summary>
''' The tests' own statements on their repository database, each ? taking the next of the values
''' as a parameter: the fixtures that link this file are completed by it.
''' </summary>
Partial Public Class RepositoryFixture

    Private Shared Function Command(ByVal sql As String, ByVal values() As Object) As Data.Common.DbCommand
        Dim cmd = New FENVELIN.CData(ConnectionString).Connection.CreateCommand()
        cmd.CommandText = sql
        For Each value In values
            Dim prm = cmd.CreateParameter()
            prm.Value = value
            cmd.Parameters.Add(prm)
        Next
        cmd.Connection.Open()
        Return cmd
    End Function

    Public Shared Sub Exec(ByVal sql As String, ByVal ParamArray values() As Object)
        Using cmd = Command(sql, values), conn = cmd.Connection
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Shared Function Scalar(ByVal sql As String, ByVal ParamArray values() As Object) As Object
        Using cmd = Command(sql, values), conn = cmd.Connection
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Public Shared Function Table(ByVal sql As String, ByVal ParamArray values() As Object) As Data.DataTable
        Using cmd = Command(sql, values), conn = cmd.Connection
            Dim rows As New Data.DataTable()
            rows.Load(cmd.ExecuteReader())
            Return rows
        End Using
    End Function

End Class
