''' <summary>
''' A tenant of the repository (table tenant), as the parts write their data entities.
''' </summary>
Public Class TenantEntity
    Inherits CDataEntity
    Private mstrCode As String
    Private mstrName As String

    Public Sub New(ByVal connectionString As String)
        MyBase.New("tenant", "id", "ID", connectionString, True)
    End Sub

    Public Property Code() As String
        Get
            Return mstrCode
        End Get
        Set(ByVal value As String)
            mstrCode = value
        End Set
    End Property

    Public Shadows Property Name() As String
        Get
            Return mstrName
        End Get
        Set(ByVal value As String)
            mstrName = value
        End Set
    End Property

    Protected Overrides Sub SetFieldPropertyMappings()
        AddFieldPropertyMap("code", "Code")
        AddFieldPropertyMap("name", "Name")
    End Sub

    Protected Overrides Sub SetForeignObjectExposers()
    End Sub

    Protected Overrides Sub SetChildObjectExposers()
    End Sub

    Public Overrides Function GetNewInstance() As Object
        Return New TenantEntity(ConnectionString)
    End Function

    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
        Me.MasterRelation = masterRelation
        Return Me
    End Function

    Public Overrides Sub AddChild(ByVal obj As Object)
    End Sub
End Class
