''' <summary>
''' Holds one record of the "ace" entity: a name with two integer columns, acl_id and role_id.
''' FENVELIN.CDataEntity receives the names in the constructor. SetFieldPropertyMappings links the
''' three columns to Name, AclId and RoleId. The remaining overrides are empty or return Nothing.
''' </summary>
Public Class clsObjectControlEntity
    Inherits FENVELIN.CDataEntity

    Private gStrName As String
    Private gIntAclId As Integer
    Private gIntRoleId As Integer


    Public Property Name() As String
        Get
            Return gStrName
        End Get
        Set(ByVal Value As String)
            gStrName = Value
        End Set
    End Property

    Public Property AclId() As Integer
        Get
            Return gIntAclId
        End Get
        Set(ByVal Value As Integer)
            gIntAclId = Value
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
        ' Passes "ace" with the same "id"/"Id" pair and the connection string unchanged.
        MyBase.New("ace", "id", "Id", ConnectionString, True)
    End Sub
    Public Overrides Sub AddChild(ByVal obj As Object)
    End Sub
    Public Overrides Function GetNewInstance() As Object
        ' The copy reuses the base's ConnectionString.
        Return New clsObjectControlEntity(ConnectionString)
    End Function

    Protected Overrides Sub SetChildObjectExposers()
    End Sub

    Protected Overrides Sub SetFieldPropertyMappings()
        ' The property strings must match Name, AclId and RoleId letter for letter, since nothing
        ' else links them.
        AddFieldPropertyMap("name", "Name", FENVELIN.CData.SQLFormatEnum.Text)
        AddFieldPropertyMap("acl_id", "AclId", FENVELIN.CData.SQLFormatEnum.Number)
        AddFieldPropertyMap("role_id", "RoleId", FENVELIN.CData.SQLFormatEnum.Number)
    End Sub

    Protected Overrides Sub SetForeignObjectExposers()
    End Sub

    'Called when relationship is estableshed between this and the parent object
    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
        ' Returns Nothing for any masterRelation.
        Return Nothing
    End Function
End Class
