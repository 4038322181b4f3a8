Option Strict Off
Option Explicit On

Imports FENVELIN

''' <summary>
''' Runs one query on a report's data connection (any connection string CData accepts) and returns
''' at most MaxRows rows of it.
''' </summary>
Friend Class CExec

    ''' <summary>
    ''' TimeOut is in seconds. A failing query is logged and gives Nothing, unless RaiseErrors is
    ''' True.
    ''' </summary>
    Public Function Exec(ByVal ConnectionString As String, ByVal SQL As String, ByVal RaiseErrors As Boolean, _
                         ByVal TimeOut As Integer, ByVal MaxRows As Integer) As DataView
        Dim oData As CData
        Dim oCommand As System.Data.Common.DbCommand
        Dim dtData As New DataTable

        Try
            oData = New CData(ConnectionString)
            oCommand = oData.Connection.CreateCommand()
            oCommand.CommandText = SQL
            oCommand.CommandTimeout = TimeOut
            oData.Connection.Open()
            Using oReader As IDataReader = oCommand.ExecuteReader()
                For i As Integer = 0 To oReader.FieldCount - 1
                    ' A repeated column name gets a generated one.
                    dtData.Columns.Add(IIf(dtData.Columns.Contains(oReader.GetName(i)), "", oReader.GetName(i)), oReader.GetFieldType(i))
                Next
                Dim avValues(oReader.FieldCount - 1) As Object
                Do While dtData.Rows.Count < MaxRows AndAlso oReader.Read()
                    oReader.GetValues(avValues)
                    dtData.Rows.Add(avValues)
                Loop
            End Using
            Return dtData.DefaultView
        Catch ex As Exception
            LogEvent("CExec.Exec - " & ex.Message, "Error")
            If RaiseErrors Then Throw
            Return Nothing
        Finally
            If oData IsNot Nothing Then oData.DisConnect()
        End Try
    End Function

End Class
