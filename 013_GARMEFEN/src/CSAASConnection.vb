''' <summary>
''' Maps one connection_info row, keyed on id, to the properties below. Loading and saving are
''' handled by FENVELIN.CDataEntity through SetFieldPropertyMappings.
''' </summary>
Public Class CSAASConnection
    Inherits FENVELIN.CDataEntity

    Private mstrName As String
    Private mlngConnectionTypeID As Long
    Private mlngSystemTypeId As Long
    Private mstrServer As String
    Private mstrCatalog As String
    Private mstrUser As String
    Private mstrPassword As String
    Private mlngAutoConnect As Long


    ''' <summary>
    ''' The base receives the ConnectionString of a CSAASDB built from the argument, not the
    ''' argument itself, together with the table name and the key column and key property names; the
    ''' final True goes to the base unchanged.
    ''' </summary>
    Public Sub New(Optional ByVal ConnectionString As String = "")
        MyBase.New("connection_info", "id", "ID", (New CSAASDB(ConnectionString)).ConnectionString, True)

    End Sub
    Public Property Name() As String
        Get
            Name = mstrName
        End Get
        Set(ByVal Value As String)
            mstrName = Value
        End Set
    End Property
    Public Property Server() As String
        Get
            Server = mstrServer
        End Get
        Set(ByVal Value As String)
            mstrServer = Value
        End Set
    End Property
    Public Property Catalog() As String
        Get
            Catalog = mstrCatalog
        End Get
        Set(ByVal Value As String)
            mstrCatalog = Value
        End Set

    End Property
    Public Property User() As String
        Get
            User = mstrUser
        End Get
        Set(ByVal Value As String)
            mstrUser = Value
        End Set
    End Property
    Public Property Password() As String
        Get
            Password = mstrPassword
        End Get
        Set(ByVal Value As String)
            mstrPassword = Value
        End Set
    End Property
    Public Property AutoConnect() As Long
        Get
            AutoConnect = mlngAutoConnect
        End Get
        Set(ByVal Value As Long)
            mlngAutoConnect = Value
        End Set
    End Property
    Public Property ConnectionTypeId() As Long
        Get
            ConnectionTypeId = mlngConnectionTypeID
        End Get
        Set(ByVal Value As Long)
            mlngConnectionTypeID = Value
        End Set
    End Property
    ''' <summary>
    ''' Each read builds a new CSAASConnectionType from this entity's ConnectionString and calls
    ''' GetByID with the current ConnectionTypeId, so every read returns a separate object, and a
    ''' changed ConnectionTypeId shows on the next read.
    ''' </summary>
    Public ReadOnly Property ConnectionType() As CSAASConnectionType
        Get
            ConnectionType = New CSAASConnectionType(ConnectionString)
            CType(ConnectionType, CSAASConnectionType).GetByID(ConnectionTypeId)
        End Get
    End Property
    Public Property SystemTypeId() As Long
        Get
            SystemTypeId = mlngSystemTypeId
        End Get
        Set(ByVal Value As Long)
            mlngSystemTypeId = Value
        End Set
    End Property
    ''' <summary>
    ''' Follows the same pattern as ConnectionType: each read makes a fresh CSAASSystemType and
    ''' looks it up by the current SystemTypeId.
    ''' </summary>
    Public ReadOnly Property SystemType() As CSAASSystemType
        Get
            SystemType = New CSAASSystemType(ConnectionString)
            CType(SystemType, CSAASSystemType).GetByID(SystemTypeId)
        End Get
    End Property
    ''' <summary>
    ''' Left empty, so objects passed here are not kept by this entity.
    ''' </summary>
    Public Overrides Sub AddChild(ByVal obj As Object)

    End Sub

    ''' <summary>
    ''' The copy is built from this entity's ConnectionString, which passes through CSAASDB again in
    ''' the constructor.
    ''' </summary>
    Public Overrides Function GetNewInstance() As Object
        GetNewInstance = New CSAASConnection(ConnectionString)
    End Function

    Protected Overrides Sub SetChildObjectExposers()

    End Sub

    ''' <summary>
    ''' Each map binds a column to a property by the property's name as a string, so renaming a
    ''' property without updating its string here breaks loading and saving of that column; some
    ''' column names differ from their properties, e.g. uid maps to User and is_pvs_auto_connect to
    ''' AutoConnect. Numeric formats are paired with the Long properties.
    ''' </summary>
    Protected Overrides Sub SetFieldPropertyMappings()
        AddFieldPropertyMap("name", "Name", FENVELIN.CData.SQLFormatEnum.eStringFormat)
        AddFieldPropertyMap("connection_type_id", "ConnectionTypeId", FENVELIN.CData.SQLFormatEnum.eNumericFormat)
        AddFieldPropertyMap("systemtype_id", "SystemTypeId", FENVELIN.CData.SQLFormatEnum.eNumericFormat)
        AddFieldPropertyMap("server", "Server", FENVELIN.CData.SQLFormatEnum.eStringFormat)
        AddFieldPropertyMap("catalog", "Catalog", FENVELIN.CData.SQLFormatEnum.eStringFormat)
        AddFieldPropertyMap("uid", "User", FENVELIN.CData.SQLFormatEnum.eStringFormat)
        AddFieldPropertyMap("pwd", "Password", FENVELIN.CData.SQLFormatEnum.eStringFormat)
        AddFieldPropertyMap("is_pvs_auto_connect", "AutoConnect", FENVELIN.CData.SQLFormatEnum.eNumericFormat)

    End Sub

    Protected Overrides Sub SetForeignObjectExposers()

    End Sub

    ''' <summary>
    ''' No value is assigned, so this returns Nothing to the caller.
    ''' </summary>
    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object

    End Function
End Class
