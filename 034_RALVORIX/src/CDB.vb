' Hands out SQL Server and ODBC connections built from shared connection strings, and lists the
' tables of an ODBC data source.
Imports System.Data.Odbc
Imports System.Data.SqlClient

Public Class CDB
    ''' <summary>
    ''' Shared by every caller and copied into each new connection, so it must be set before
    ''' GetConnection is first used.
    ''' </summary>
    Friend Shared ConnString As String
    Friend Shared ODBCConnString As String
    ''' <summary>
    ''' Returns an unopened connection; the caller opens and closes it.
    ''' </summary>
    Friend Shared Function GetConnection()
        'this function returns a new connection object
        Dim con As New SqlConnection

        con.ConnectionString = ConnString
        Return con
    End Function
    Friend Shared Function GetODBCConnection()
        'this function returns a new connection object
        Dim con As New OdbcConnection

        con.ConnectionString = ODBCConnString
        Return con
    End Function

    ''' <summary>
    ''' Opens its own connection, reads the "Tables" schema collection and closes it again, so the
    ''' caller gets a detached DataTable.
    ''' </summary>
    Public Shared Function GetODBCDatabaseTables(ByVal strODBCConnStr As String) As DataTable
        Dim tblSchema As DataTable
        Dim tables(0) As String
        Dim conn As New OdbcConnection(strODBCConnStr)

        conn.ConnectionString = strODBCConnStr
        conn.Open()

        tables(0) = "TABLE"
        tblSchema = conn.GetSchema("Tables")
        conn.Close()
        Return tblSchema
    End Function


End Class
