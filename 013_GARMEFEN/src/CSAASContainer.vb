' Maps a row of the container table onto Name, ConnectionId and QueryGovernorLimit, and exposes
' the linked CSAASConnection through ConnectionId. The constructor resolves its connection string
' through CSAASDB. SetForeignObjectExposers registers ConnectionId as a one-choice button
' selection backed by CSAASConnection.
Imports FENVELIN
Imports FENVELIN.CData
Public Class CSAASContainer
    Inherits CDataEntity

    Private mlngID As Long
    Private mstrName As String
    Private mlngConnectionID As Long
    Private mlngQueryGovernerLimit As Long


    Public Sub New(Optional ByVal ConnectionString As String = "")
        MyBase.New("container", "id", "ID", New CSAASDB(ConnectionString).ConnectionString, True)
    End Sub

    Public Property Name() As String
        Get
            Name = mstrName
        End Get
        Set(ByVal Value As String)
            mstrName = Value
        End Set
    End Property

    ''' <summary>
    ''' The property is spelled Governor while its backing field is spelled Governer; the field map
    ''' uses the property name.
    ''' </summary>
    Public Property QueryGovernorLimit() As Long
        Get
            QueryGovernorLimit = mlngQueryGovernerLimit
        End Get
        Set(ByVal Value As Long)
            mlngQueryGovernerLimit = Value
        End Set
    End Property


    Public Property ConnectionId() As Long
        Get
            ConnectionId = mlngConnectionID
        End Get

        Set(ByVal Value As Long)
            mlngConnectionID = Value
        End Set
    End Property

    ''' <summary>
    ''' Each read builds a new CSAASConnection on this entity's ConnectionString and loads it with
    ''' GetByID(ConnectionId). Callers therefore get a fresh object every time, and changes made to
    ''' it are not held here.
    ''' </summary>
    Public ReadOnly Property ContainerConnection() As CSAASConnection
        Get
            ContainerConnection = New CSAASConnection(ConnectionString)
            ContainerConnection.GetByID(ConnectionId)
        End Get
    End Property

	Public Overrides Sub AddChild(ByVal obj As Object)
		
	End Sub

    
    Public Overrides Function GetNewInstance() As Object

    End Function

    Protected Overrides Sub SetChildObjectExposers()

    End Sub


    Protected Overrides Sub SetFieldPropertyMappings()
        'populate the field property map for this database object.
        AddFieldPropertyMap("name", "Name", SQLFormatEnum.sqlString)
        AddFieldPropertyMap("connection_info_id", "ConnectionId", SQLFormatEnum.sqlNumber)
        AddFieldPropertyMap("connection_info_id", "ConnectionId", SQLFormatEnum.sqlNumber)
        AddFieldPropertyMap("query_governor_limit", "QueryGovernorLimit", SQLFormatEnum.sqlNumber)
    End Sub

    Protected Overrides Sub SetForeignObjectExposers()
        ' Links the ConnectionId property to ContainerConnection; the CSAASConnection built with
        ' an empty string takes its connection from configuration.
        AddForeignObjectExposer("ConnectionId", "ContainerConnection", GUIEditMethodEnum.eButtonSelectOne, New CSAASConnection(""))
    End Sub

    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object

    End Function

End Class
