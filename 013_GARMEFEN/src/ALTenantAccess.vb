Imports FENVELIN

Namespace Global.GARMEFEN

    ''' <summary>
    ''' Row of tenant_access: one object (a folder, report or container, by its id and metadata type)
    ''' that one tenant can see. An object with no row is visible to every tenant.
    ''' </summary>
    Public Class ALTenantAccess
        Inherits CDataEntity

        Private mlngObjectId As Long
        Private mlngObjectTypeId As Long
        Private mlngTenantId As Long

        ''' <summary>
        ''' The connection string goes to CSAASDB, so an empty one reads the configured repository.
        ''' </summary>
        Public Sub New(Optional ByVal ConnectionString As String = "")
            MyBase.New("tenant_access", "id", "ID", New CSAASDB(ConnectionString).ConnectionString, True)
        End Sub

        Public Property ObjectId() As Long
            Get
                Return mlngObjectId
            End Get
            Set(ByVal Value As Long)
                mlngObjectId = Value
            End Set
        End Property

        Public Property ObjectTypeId() As Long
            Get
                Return mlngObjectTypeId
            End Get
            Set(ByVal Value As Long)
                mlngObjectTypeId = Value
            End Set
        End Property

        Public Property TenantId() As Long
            Get
                Return mlngTenantId
            End Get
            Set(ByVal Value As Long)
                mlngTenantId = Value
            End Set
        End Property

        Public Overrides Function GetNewInstance() As Object
            Return New ALTenantAccess(ConnectionString)
        End Function

        Protected Overrides Sub SetFieldPropertyMappings()
            AddFieldPropertyMap("object_id", "ObjectId", CData.SQLFormatEnum.eNumber)
            AddFieldPropertyMap("object_type_id", "ObjectTypeId", CData.SQLFormatEnum.eNumber)
            AddFieldPropertyMap("tenant_id", "TenantId", CData.SQLFormatEnum.eNumber)
        End Sub

        Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
            Return Nothing
        End Function

        Protected Overrides Sub SetForeignObjectExposers()
        End Sub

        Protected Overrides Sub SetChildObjectExposers()
        End Sub

        Public Overrides Sub AddChild(ByVal obj As Object)
        End Sub

    End Class

End Namespace
