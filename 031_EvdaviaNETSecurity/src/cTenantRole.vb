' Links a tenant to a role through two Integer ids held on a FENVELIN.CDataEntity.
' SetFieldPropertyMappings pairs "tenant_id" and "role_id" with TenantId and RoleId as numeric
' fields. These ids are Integer, while cTenantAccesor stores its tenant id as Long.
Option Strict On
Option Explicit On 
Imports System.Data.SqlTypes
Imports FENVELIN.CData


Public Class cTenantRole
    Inherits FENVELIN.CDataEntity

    Private gIntTenantId As Integer
    Private gIntRoleId As Integer

    Public Property TenantId() As Integer
        Get
            Return gIntTenantId
        End Get
        Set(ByVal Value As Integer)
            gIntTenantId = Value
        End Set
    End Property
    Public Property RoleId() As Integer
        Get
            Return gIntRoleId
        End Get
        Set(ByVal Value As Integer)
            gIntRoleId = Value
        End Set
    End Property


    Public Sub New(ByVal ConnectionString As String)
        ' The base receives "tenant_roles", "id" and "Id", with the connection string as given.
        MyBase.New("tenant_roles", "id", "Id", ConnectionString, True)
    End Sub
    Public Overrides Sub AddChild(ByVal obj As Object)

    End Sub
    Public Overrides Function GetNewInstance() As Object
        ' Gives a fresh entity of the same type that shares this one's connection string; no
        ' property values are carried over.
        Dim objNewClass = New cTenantRole(ConnectionString)

        Return objNewClass

    End Function
    Protected Overrides Sub SetChildObjectExposers()

    End Sub
    Protected Overrides Sub SetFieldPropertyMappings()

        AddFieldPropertyMap("tenant_id", "TenantId", SQLFormatEnum.eNumeric)
        AddFieldPropertyMap("role_id", "RoleId", SQLFormatEnum.eNumeric)

    End Sub
    Protected Overrides Sub SetForeignObjectExposers()

    End Sub
    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object

        Return Nothing

    End Function

End Class
