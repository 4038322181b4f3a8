Imports FENVELIN

''' <summary>
''' Data entity for "system_type" rows keyed by "id". It holds a name and the SQL text stored in
''' "checkversion_sql".
''' </summary>
Public Class CSAASSystemType
    Inherits FENVELIN.CDataEntity
    Private mlngID As Long
    Private mstrName As String
    Private mstrSQLCheck As String

    Public Sub New(Optional ByVal ConnectionString As String = "")
        MyBase.New("system_type", "id", "ID", new CSAASDB(ConnectionString).ConnectionString, True)
    End Sub

    Public Property Name() As String
        Get
            Return mstrName
        End Get
        Set(ByVal Value As String)
            mstrName = Value
        End Set
    End Property
    Public Property SQLCheckString() As String
        Get
            Return mstrSQLCheck
        End Get
        Set(ByVal Value As String)
            mstrSQLCheck = Value
        End Set
    End Property

    ''' <summary>
    ''' No-op, because a system type has no child objects.
    ''' </summary>
    Public Overrides Sub AddChild(ByVal obj As Object)

    End Sub

    Public Overrides Function GetNewInstance() As Object
        Return New CSAASSystemType("")
    End Function

    Protected Overrides Sub SetChildObjectExposers()

    End Sub

    Protected Overrides Sub SetFieldPropertyMappings()
        ' Unlike CSAASReport's map, the key column is also mapped, here to property "Id".
        AddFieldPropertyMap("id", "Id", CData.SQLFormatEnum.eNumber)
        AddFieldPropertyMap("name", "Name", CData.SQLFormatEnum.eText)
        AddFieldPropertyMap("checkversion_sql", "SQLCheckString", CData.SQLFormatEnum.eText)
    End Sub

    ''' <summary>
    ''' No foreign objects are exposed for this entity.
    ''' </summary>
    Protected Overrides Sub SetForeignObjectExposers()

    End Sub

    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object

    End Function

End Class
