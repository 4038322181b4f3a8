' Records that a role is given to an accesor, with a name of its own, as a FENVELIN.CDataEntity.
' Its three properties are paired with "name", "role_id" and "accesor_id" in
' SetFieldPropertyMappings. The accesor_id name matches the one in cTenantAccesor, and role_id
' matches cTenantRole.
Option Strict On
Option Explicit On 
Imports System.Data.SqlTypes
Imports FENVELIN.CData

Public Class clsRoleAssign
    Inherits FENVELIN.CDataEntity

    Private gStrName As String
    Private gIntRoleId As Integer
    Private gIntAccesorId As Integer

    Public Property Name() As String
        Get
            Return gStrName
        End Get
        Set(ByVal Value As String)
            gStrName = Value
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
    Public Property AccesorId() As Integer
        Get
            Return gIntAccesorId
        End Get
        Set(ByVal Value As Integer)
            gIntAccesorId = Value
        End Set
    End Property
    Public Sub New(ByVal ConnectionString As String)
        ' The connection string goes to the base as given, together with "role_assign", "id" and
        ' "Id".
        MyBase.New("role_assign", "id", "Id", ConnectionString, True)
    End Sub
    ''' <summary>
    ''' Objects passed here are ignored, since the body is empty.
    ''' </summary>
    Public Overrides Sub AddChild(ByVal obj As Object)

    End Sub
    Public Overrides Function GetNewInstance() As Object
        Dim objNewClass = New clsRoleAssign(ConnectionString)
        Return objNewClass
    End Function

    Protected Overrides Sub SetChildObjectExposers()

    End Sub
    Protected Overrides Sub SetFieldPropertyMappings()

        AddFieldPropertyMap("name", "Name", SQLFormatEnum.eVarChar)
        AddFieldPropertyMap("role_id", "RoleId", SQLFormatEnum.eNumeric)
        AddFieldPropertyMap("accesor_id", "AccesorId", SQLFormatEnum.eNumeric)

    End Sub
    Protected Overrides Sub SetForeignObjectExposers()

    End Sub
    ''' <summary>
    ''' Returns Nothing whatever relation is passed in.
    ''' </summary>
    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object

        Return Nothing

    End Function

End Class
