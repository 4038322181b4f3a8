' Maps a tenant record with a code and a name onto FENVELIN.CDataEntity. The constructor hands the
' base the names "tenant", "id" and "Id" along with the connection string.
' SetFieldPropertyMappings then pairs each lowercase field name with the property that holds its
' value. The hooks for children, foreign objects and master relations are left empty, so the
' entity stands on its own.
Option Strict On
Option Explicit On 
Imports System.Data.SqlTypes
Imports FENVELIN.CData


Public Class cTenant
    Inherits FENVELIN.CDataEntity

    Private gStrCode As String
    Private gStrName As String

    Public Property Code() As String
        Get
            Return gStrCode
        End Get
        Set(ByVal Value As String)
            gStrCode = Value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return gStrName
        End Get
        Set(ByVal Value As String)
            gStrName = Value
        End Set
    End Property
    Public Sub New(ByVal ConnectionString As String)
        ' The connection string is passed through unchanged, unlike in cTenantAccesor and clsUser.
        MyBase.New("tenant", "id", "Id", ConnectionString, True)
    End Sub
    Public Overrides Sub AddChild(ByVal obj As Object)

    End Sub
    Public Overrides Function GetNewInstance() As Object

        Dim objNewClass = New cTenant(ConnectionString)

        Return objNewClass

    End Function
    Protected Overrides Sub SetChildObjectExposers()

    End Sub
    Protected Overrides Sub SetFieldPropertyMappings()

        AddFieldPropertyMap("code", "Code", SQLFormatEnum.eVarChar)
        AddFieldPropertyMap("name", "Name", SQLFormatEnum.eVarChar)

    End Sub
    Protected Overrides Sub SetForeignObjectExposers()

    End Sub
    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object

        Return Nothing

    End Function

End Class
