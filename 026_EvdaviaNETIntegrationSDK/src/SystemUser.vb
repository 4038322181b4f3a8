' Holds the user name that Launcher sends to the engine after -I; an unset or empty value makes
' launches that enforce assertions throw.
Imports System.Net.Mail
Imports Evdavia.NET.Integration.Interfaces
Imports Evdavia.NET.Security.SDK

<Serializable()> _
Public Class SystemUser
    Inherits MarshalByRefObject
    Implements ISystemUser

    Private mstrUser As String

    Public Property User As String Implements ISystemUser.User
        Get
            Return mstrUser
        End Get
        Set(Value As String)
            mstrUser = Value
        End Set
    End Property


End Class
