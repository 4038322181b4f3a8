''' <summary>
''' Holds one record of the "role_assign" entity: a name with a role id and an accesor id.
''' FENVELIN.CDataEntity gets the names in the constructor, and SetFieldPropertyMappings links the
''' three columns to the properties. GetNewInstance creates copies on the same connection. AddChild,
''' the exposer overrides and SetMasterRelationShip do nothing or return Nothing.
''' </summary>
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

    ''' <summary>
    ''' Kept with its spelling "Accesor", matching the accesor_id column and the "accesor" name used
    ''' by clsUser.
    ''' </summary>
    Public Property AccesorId() As Integer
        Get
            Return gIntAccesorId
        End Get
        Set(ByVal Value As Integer)
            gIntAccesorId = Value
        End Set
    End Property

    Public Sub New(ByVal ConnectionString As String)
        ' Passes "role_assign" with the "id"/"Id" pair and the connection string unchanged.
        MyBase.New("role_assign", "id", "Id", ConnectionString, True)
    End Sub
    Public Overrides Sub AddChild(ByVal obj As Object)
    End Sub
    Public Overrides Function GetNewInstance() As Object
        ' The copy reuses the base's ConnectionString.
        Return New clsRoleAssign(ConnectionString)
    End Function

    Protected Overrides Sub SetChildObjectExposers()
    End Sub

    Protected Overrides Sub SetFieldPropertyMappings()
        AddFieldPropertyMap("name", "Name", FENVELIN.CData.SQLFormatEnum.Text)
        AddFieldPropertyMap("role_id", "RoleId", FENVELIN.CData.SQLFormatEnum.Number)
        ' The column and property strings both use the spelling "accesor" and must stay in step
        ' with AccesorId.
        AddFieldPropertyMap("accesor_id", "AccesorId", FENVELIN.CData.SQLFormatEnum.Number)
    End Sub

    Protected Overrides Sub SetForeignObjectExposers()
    End Sub

    'Called when relationship is estableshed between this and the parent object
    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
        ' Returns Nothing for any input.
        Return Nothing
    End Function
End Class
