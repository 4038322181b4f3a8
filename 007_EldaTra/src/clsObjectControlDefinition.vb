''' <summary>
''' Holds one record of the "acl" entity: a name plus four integer columns (object, object type,
''' function and a restrictive setting). The three stages follow the pattern of the other entity
''' classes. The constructor hands the names and connection string to FENVELIN.CDataEntity,
''' SetFieldPropertyMappings pairs each column with a property, and GetNewInstance builds blank
''' copies on the same connection. AddChild and the exposer overrides are empty, so the class
''' neither keeps nor exposes related objects.
''' </summary>
Public Class clsObjectControlDefinition
    Inherits FENVELIN.CDataEntity

    Private gStrName As String
    Private gIntObjectId As Integer
    Private gIntObjectTypeId As Integer
    Private gIntFunctionId As Integer
    ''' <summary>
    ''' All four numeric fields start at 0 until set, either by the caller or through the column
    ''' mapping.
    ''' </summary>
    Private gIntRestrictive As Integer


    Public Property Name() As String
        Get
            Return gStrName
        End Get
        Set(ByVal Value As String)
            gStrName = Value
        End Set
    End Property

    Public Property ObjectId() As Integer
        Get
            Return gIntObjectId
        End Get
        Set(ByVal Value As Integer)
            gIntObjectId = Value
        End Set
    End Property

    Public Property ObjectTypeId() As Integer
        Get
            Return gIntObjectTypeId
        End Get
        Set(ByVal Value As Integer)
            gIntObjectTypeId = Value
        End Set
    End Property

    Public Property FunctionId() As Integer
        Get
            Return gIntFunctionId
        End Get
        Set(ByVal Value As Integer)
            gIntFunctionId = Value
        End Set
    End Property

    Public Property Restrictive() As Integer
        Get
            Return gIntRestrictive
        End Get
        Set(ByVal Value As Integer)
            gIntRestrictive = Value
        End Set
    End Property

    Public Sub New(ByVal ConnectionString As String)
        ' "acl" is the name this entity hands to the base class, and "id"/"Id" follow the same
        ' order used by every other entity here.
        MyBase.New("acl", "id", "Id", ConnectionString, True)
    End Sub
    ''' <summary>
    ''' Calls have no effect, because the class keeps no collection of children.
    ''' </summary>
    Public Overrides Sub AddChild(ByVal obj As Object)
    End Sub
    Public Overrides Function GetNewInstance() As Object
        ' The new instance reads ConnectionString from the base, so it shares this object's
        ' connection.
        Return New clsObjectControlDefinition(ConnectionString)
    End Function

    Protected Overrides Sub SetChildObjectExposers()
    End Sub

    Protected Overrides Sub SetFieldPropertyMappings()
        ' Only name is mapped as Text; the other four columns are Number. Each second argument
        ' must spell a property above exactly.
        AddFieldPropertyMap("name", "Name", FENVELIN.CData.SQLFormatEnum.Text)
        AddFieldPropertyMap("object_id", "ObjectId", FENVELIN.CData.SQLFormatEnum.Number)
        AddFieldPropertyMap("object_type_id", "ObjectTypeId", FENVELIN.CData.SQLFormatEnum.Number)
        AddFieldPropertyMap("function_id", "FunctionId", FENVELIN.CData.SQLFormatEnum.Number)
        AddFieldPropertyMap("restrictive", "Restrictive", FENVELIN.CData.SQLFormatEnum.Number)
    End Sub

    Protected Overrides Sub SetForeignObjectExposers()
    End Sub

    'Called when relationship is estableshed between this and the parent object
    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
        ' Returns Nothing for any input, so no relation object is produced.
        Return Nothing
    End Function
End Class
