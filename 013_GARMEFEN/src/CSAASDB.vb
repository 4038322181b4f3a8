' Resolves the connection string each entity passes to its base. An empty or "INI:" value is
' looked up through CConfiguration along with its SQL Server flag. An "SVD:" value is looked up
' with the flag forced to False, and anything else passes through unchanged with the flag left
' False.
Option Strict Off
Public Class CSAASDB
    Private mstrConnStr As String
    Private mblnUsingSQLServer As Boolean
    Public ReadOnly Property ConnectionString() As String
        Get
            Return mstrConnStr
        End Get
    End Property

    Public ReadOnly Property UsingSQLServer() As Boolean
        Get
            Return mblnUsingSQLServer
        End Get
    End Property

    ''' <summary>
    ''' A Nothing argument fails at the first Length check, before any branch is chosen.
    ''' </summary>
    Public Sub New(Optional ByVal ConnectionString As String = "")
        If (ConnectionString.Length > 0 And ConnectionString.StartsWith("INI:")) Or ConnectionString = "" Then
            Dim CFG As New CConfiguration(ConnectionString)
            mstrConnStr = CFG.SVDConnectionString
            mblnUsingSQLServer = CFG.UsingSQLServer
            Return
        ElseIf ConnectionString.Length > 0 And ConnectionString.StartsWith("SVD:") Then
            Dim CFG As New CConfiguration(ConnectionString)
            mstrConnStr = CFG.SVDConnectionString
            mblnUsingSQLServer = False
            Return
        Else
            mstrConnStr = ConnectionString
            Return
        End If
    End Sub
End Class
