Imports System.Data.Odbc
Imports System.Data.SqlClient
''' <summary>
''' Checks logins and the global security switch over ODBC against GConfig.SVDConnectionString. Both
''' constructors create GConfig only if it is not yet set.
''' </summary>
Public Class CSecurity
    Inherits IPassesInConnectionString

    ''' <summary>
    ''' Reset to 0 at the start of every CheckUserExists call and set only when a password matches.
    ''' </summary>
    Private mlngLoginID As Long

    Public ReadOnly Property LoginId()
        Get
            Return mlngLoginID
        End Get

    End Property

    ''' <summary>
    ''' Looks up accesor rows by name and compares pswd row by row. A null username is sent as "".
    ''' If several rows share the name, the last matching row's id is kept. strMsg is set on every
    ''' path that completes.
    ''' </summary>
    Public Function CheckUserExists(ByVal strusername As String, ByVal strpassword As String, ByRef strMsg As String) As Boolean

        Dim oCmd As OdbcCommand
        Dim odRead As OdbcDataReader
        Dim intCount As Integer


        oCmd = New OdbcCommand("Select name, id, pswd from accesor where name = ?", New OdbcConnection(GConfig.SVDConnectionString))
        ' ODBC binds parameters by their position against "?", so the "@name" label does not
        ' affect binding.
        oCmd.Parameters.AddWithValue("@name", If(strusername, ""))
        mlngLoginID = 0

        oCmd.Connection.Open()
        Try
        odRead = oCmd.ExecuteReader
        intCount = 0
        Dim bPasswordMatch As Boolean
        bPasswordMatch = False
        Do While odRead.Read
            If odRead("pswd") = strpassword Then
                bPasswordMatch = True
                mlngLoginID = odRead("id")
            End If

            intCount = intCount + 1
        Loop

        If Not bPasswordMatch Then

            strMsg = "Incorrect username or password entered!  Please try again."

        Else
            strMsg = "Username and password exist"
        End If


        CheckUserExists = bPasswordMatch
        Finally
        ' Runs even when the query throws. odRead may still be Nothing if ExecuteReader failed,
        ' hence the check.
        If odRead IsNot Nothing Then odRead.Close()
        odRead = Nothing
        oCmd.Connection.Close()
        oCmd.Dispose()
        oCmd = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reads the first row's security_on value from master. Zero returns False; any other value
    ''' returns True.
    ''' </summary>
    Public Function CheckSecurityOn() As Boolean
        Dim oCmd As OdbcCommand
        Dim intCount As Integer

        oCmd = New OdbcCommand("Select security_on from master", New OdbcConnection(GConfig.SVDConnectionString))
        oCmd.Connection.Open()
        Try
        intCount = oCmd.ExecuteScalar


        If intCount = 0 Then
            CheckSecurityOn = False
        Else
            CheckSecurityOn = True
        End If
        Finally
        oCmd.Connection.Close()
        oCmd.Dispose()
        oCmd = Nothing
        End Try
    End Function

    Public Sub New(ByVal ConnectionString As String)
        MyBase.New(ConnectionString)
        InitObjects()

    End Sub

    Public Sub New()
        MyBase.New()
        InitObjects()
    End Sub

    ''' <summary>
    ''' GConfig is shared state, so only the first instance's connection string is used to create
    ''' it.
    ''' </summary>
    Private Sub InitObjects()
        If IsNothing(GConfig) Then
            GConfig = New CConfiguration(ConnectionString)
        End If
    End Sub

End Class
