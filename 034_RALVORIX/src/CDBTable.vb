' Holds one table name and reads that table's column schema or its rows. The SQL Server overloads
' get a connection from CDB, which uses the shared string there, and release it themselves. The
' ODBC overloads take a connection from the caller, open it if it is closed, and leave it open.
Imports System.Data.SqlClient
Imports System.Data.Odbc

Public Class CDBTable


    Private msTblName As String

    Public Sub New(ByVal sTblName As String)
        msTblName = sTblName
    End Sub

    Public ReadOnly Property TableName()
        Get
            Return msTblName
        End Get
    End Property

    Public Function GetSchema() As DataTable
        Dim sqlCmd As SqlCommand = New SqlCommand
        Dim sqlCon As SqlConnection
        Dim sqlDatAdapt As SqlDataAdapter
        Dim ds As DataSet = New DataSet
        Dim tblSchema As DataTable = New DataTable

        sqlCon = CDB.GetConnection()
        sqlCon.Open()
        Try
            ' FillSchema with SchemaType.Source loads only column metadata, keys and constraints,
            ' not rows.
            sqlDatAdapt = New SqlDataAdapter("select * from " & msTblName, sqlCon)
            sqlDatAdapt.FillSchema(tblSchema, SchemaType.Source)
        Finally
            sqlCon.Close()
        End Try
        Return tblSchema
    End Function

    Public Function GetSchema(ByVal conn As OdbcConnection) As DataTable
        Dim sqlCmd As OdbcCommand = New OdbcCommand
        Dim sqlDatAdapt As OdbcDataAdapter
        Dim ds As DataSet = New DataSet
        Dim tblSchema As DataTable = New DataTable

        ' The connection is opened here when it is closed, but it is never closed here, so the
        ' caller keeps ownership of it.
        If Not conn.State = ConnectionState.Open Then
            conn.Open()
        End If
        sqlDatAdapt = New OdbcDataAdapter("select * from " & msTblName, conn)
        sqlDatAdapt.FillSchema(tblSchema, SchemaType.Source)
        Return tblSchema
    End Function


    Public Function GetDataReader() As IDataReader
        Dim sqlCmd As SqlCommand = New SqlCommand
        Dim sqlCon As SqlConnection
        Dim sqlDtaRdr As SqlDataReader

        sqlCon = CDB.GetConnection()
        sqlCon.Open()
        sqlCmd.Connection = sqlCon
        sqlCmd.CommandText = "select * from " & msTblName
        ' CloseConnection ties the connection to the reader: closing the returned reader also
        ' closes the connection opened above.
        sqlDtaRdr = sqlCmd.ExecuteReader(CommandBehavior.CloseConnection)
        Return sqlDtaRdr
    End Function

    Public Function GetDataReader(ByVal conSQL As OdbcConnection) As IDataReader
        Dim sqlCmd As OdbcCommand = New OdbcCommand
        Dim sqlDtaRdr As IDataReader

        If Not conSQL.State = ConnectionState.Open Then
            conSQL.Open()
        End If
        sqlCmd.Connection = conSQL
        sqlCmd.CommandText = "select * from " & msTblName
        ' No CommandBehavior is passed, so closing this reader leaves the caller's connection
        ' open.
        sqlDtaRdr = sqlCmd.ExecuteReader
        Return sqlDtaRdr

    End Function


End Class
