''' <summary>
''' Data entities over repository tables, written as the parts write theirs: 031's tenant, audited and
''' with its tenant roles as children, each tenant role exposing its role as a foreign object.
''' </summary>
<ElneLia()>
Public Class TenantEntity
    Inherits cTenant
    Private ReadOnly mlstRoles As New ArrayList

    Public Sub New(ByVal connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public ReadOnly Property Roles() As ArrayList
        Get
            Return mlstRoles
        End Get
    End Property

    Protected Overrides Sub SetChildObjectExposers()
        AddChildObjectExposer("Roles", GUIEditMethodEnum.ChildClassGrid, New TenantRoleEntity(ConnectionString))
    End Sub

    Public Overrides Function GetNewInstance() As Object
        Return New TenantEntity(ConnectionString)
    End Function

    Public Overrides Sub AddChild(ByVal obj As Object)
        obj.SetMasterRelationShip(Me)
        mlstRoles.Add(obj)
        mclnChildren.Add(obj)
    End Sub
End Class

Public Class TenantRoleEntity
    Inherits CDataEntity
    Private mlngTenantId As Long
    Private mlngRoleId As Long

    Public Sub New(ByVal connectionString As String)
        MyBase.New("tenant_roles", "id", "ID", connectionString, True)
    End Sub

    Public Property TenantId() As Long
        Get
            Return mlngTenantId
        End Get
        Set(ByVal value As Long)
            mlngTenantId = value
        End Set
    End Property

    Public Property RoleId() As Long
        Get
            Return mlngRoleId
        End Get
        Set(ByVal value As Long)
            mlngRoleId = value
        End Set
    End Property

    Protected Overrides Sub SetFieldPropertyMappings()
        AddFieldPropertyMap("tenant_id", "TenantId", CData.SQLFormatEnum.eNumeric)
        AddFieldPropertyMap("role_id", "RoleId", CData.SQLFormatEnum.eNumeric)
    End Sub

    Protected Overrides Sub SetForeignObjectExposers()
        AddForeignObjectExposer("RoleId", "Role", GUIEditMethodEnum.ForeignClassList, New RoleEntity(ConnectionString))
    End Sub

    Protected Overrides Sub SetChildObjectExposers()
    End Sub

    Public Overrides Function GetNewInstance() As Object
        Return New TenantRoleEntity(ConnectionString)
    End Function

    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
        Me.MasterRelation = masterRelation
        ForeignKey = "tenant_id"
        ForeignKeyProperty = "TenantId"
        Return Me
    End Function

    Public Overrides Sub AddChild(ByVal obj As Object)
    End Sub
End Class

Public Class RoleEntity
    Inherits CDataEntity
    Private mstrName As String
    Private mlngAccessMode As Long

    Public Sub New(ByVal connectionString As String, Optional ByVal updateable As Boolean = True)
        MyBase.New("role", "id", "ID", connectionString, updateable)
    End Sub

    Public Shadows Property Name() As String
        Get
            Return mstrName
        End Get
        Set(ByVal value As String)
            mstrName = value
        End Set
    End Property

    Public Property AccessMode() As Long
        Get
            Return mlngAccessMode
        End Get
        Set(ByVal value As Long)
            mlngAccessMode = value
        End Set
    End Property

    Protected Overrides Sub SetFieldPropertyMappings()
        AddFieldPropertyMap("name", "Name", CData.SQLFormatEnum.Text)
        AddFieldPropertyMap("access_mode", "AccessMode", CData.SQLFormatEnum.Number)
    End Sub

    Protected Overrides Sub SetForeignObjectExposers()
    End Sub

    Protected Overrides Sub SetChildObjectExposers()
    End Sub

    Public Overrides Function GetNewInstance() As Object
        Return New RoleEntity(ConnectionString, Updateable)
    End Function

    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
        Me.MasterRelation = masterRelation
        Return Me
    End Function

    Public Overrides Sub AddChild(ByVal obj As Object)
    End Sub
End Class

''' <summary>
''' A record whose id column is not named after its ID property (table made by the test that uses it).
''' </summary>
Public Class RenamedIdEntity
    Inherits CDataEntity
    Private mstrLabel As String

    Public Sub New(ByVal connectionString As String)
        MyBase.New("renamed_id", "row_id", "ID", connectionString, True)
    End Sub

    Public Property Label() As String
        Get
            Return mstrLabel
        End Get
        Set(ByVal value As String)
            mstrLabel = value
        End Set
    End Property

    Protected Overrides Sub SetFieldPropertyMappings()
        AddFieldPropertyMap("label", "Label", CData.SQLFormatEnum.Text)
    End Sub

    Protected Overrides Sub SetForeignObjectExposers()
    End Sub

    Protected Overrides Sub SetChildObjectExposers()
    End Sub

    Public Overrides Function GetNewInstance() As Object
        Return New RenamedIdEntity(ConnectionString)
    End Function

    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
        Me.MasterRelation = masterRelation
        Return Me
    End Function

    Public Overrides Sub AddChild(ByVal obj As Object)
    End Sub
End Class
