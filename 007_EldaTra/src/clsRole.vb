''' <summary>
''' Holds one record of the "role" entity: a name, four integer access modes, and four generic
''' columns extra_1 to extra_4. Three of the extra columns are exposed under specific names and
''' types. The constructor hands "role" and the connection string to FENVELIN.CDataEntity, and
''' SetFieldPropertyMappings ties each column to a property and a SQL format. GetNewInstance makes
''' copies on the same connection. The relation overrides are empty or return Nothing.
''' </summary>
Public Class clsRole
    Inherits FENVELIN.CDataEntity

    Private gStrName As String
    Private gIntAccessMode As Integer
    Private gIntObjectAccessMode As Integer
    Private gIntAdminAccessMode As Integer
    Private gIntAdminObjectAccessMode As Integer
    Private gIntExtra1 As Integer
    ''' <summary>
    ''' These two are Long, unlike the Integer access modes, yet they are read from the same Number
    ''' format.
    ''' </summary>
    Private mlngOlapManagerAccess As Long
    Private mlngETLManagerAccess As Long
    ''' <summary>
    ''' A Boolean stored through a Number column. It defaults to False until loaded or set.
    ''' </summary>
    Private mblnDCSRole As Boolean


    Public Property Name() As String
        Get
            Return gStrName
        End Get
        Set(ByVal Value As String)
            gStrName = Value
        End Set
    End Property

    Public Property AccessMode() As Integer
        Get
            Return gIntAccessMode
        End Get
        Set(ByVal Value As Integer)
            gIntAccessMode = Value
        End Set
    End Property

    Public Property ObjectAccessMode() As Integer
        Get
            Return gIntObjectAccessMode
        End Get
        Set(ByVal Value As Integer)
            gIntObjectAccessMode = Value
        End Set
    End Property

    Public Property AdminAccessMode() As Integer
        Get
            Return gIntAdminAccessMode
        End Get
        Set(ByVal Value As Integer)
            gIntAdminAccessMode = Value
        End Set
    End Property

    Public Property AdminObjectAccessMode() As Integer
        Get
            Return gIntAdminObjectAccessMode
        End Get
        Set(ByVal Value As Integer)
            gIntAdminObjectAccessMode = Value
        End Set
    End Property

    Public Property Extra1() As Integer
        Get
            Return gIntExtra1
        End Get
        Set(ByVal Value As Integer)
            gIntExtra1 = Value
        End Set
    End Property

    ''' <summary>
    ''' Maps to column extra_2, not to a column with its own name.
    ''' </summary>
    Public Property OlapManagerAccess() As Long
        Get
            Return mlngOlapManagerAccess
        End Get
        Set(ByVal value As Long)
            mlngOlapManagerAccess = value
        End Set
    End Property

    ''' <summary>
    ''' Maps to column extra_3.
    ''' </summary>
    Public Property ETLManagerAccess() As Long
        Get
            Return mlngETLManagerAccess
        End Get
        Set(ByVal value As Long)
            mlngETLManagerAccess = value
        End Set
    End Property

    ''' <summary>
    ''' Maps to column extra_4 and is paired with the Number format, even though the property is
    ''' Boolean.
    ''' </summary>
    Public Property DCSRole() As Boolean
        Get
            Return Me.mblnDCSRole
        End Get
        Set(ByVal value As Boolean)
            Me.mblnDCSRole = value
        End Set
    End Property
    
    Public Sub New(ByVal ConnectionString As String)
        ' Passes "role" with the "id"/"Id" pair and the connection string unchanged.
        MyBase.New("role", "id", "Id", ConnectionString, True)
    End Sub
    Public Overrides Sub AddChild(ByVal obj As Object)
    End Sub
    Public Overrides Function GetNewInstance() As Object
        ' The copy reuses the base's ConnectionString.
        Return New clsRole(ConnectionString)
    End Function

    Protected Overrides Sub SetChildObjectExposers()
    End Sub

    Protected Overrides Sub SetFieldPropertyMappings()
        AddFieldPropertyMap("name", "Name", FENVELIN.CData.SQLFormatEnum.Text)
        AddFieldPropertyMap("access_mode", "AccessMode", FENVELIN.CData.SQLFormatEnum.Number)
        AddFieldPropertyMap("object_access_mode", "ObjectAccessMode", FENVELIN.CData.SQLFormatEnum.Number)
        ' The two admin columns are spelled "admint_..." here. The property names are plain
        ' AdminAccessMode and AdminObjectAccessMode, so the column string, not the property name,
        ' has to match the stored name.
        AddFieldPropertyMap("admint_access_mode", "AdminAccessMode", FENVELIN.CData.SQLFormatEnum.Number)
        AddFieldPropertyMap("admint_object_access_mode", "AdminObjectAccessMode", FENVELIN.CData.SQLFormatEnum.Number)
        AddFieldPropertyMap("extra_1", "Extra1", FENVELIN.CData.SQLFormatEnum.Number)
        ' The generic extra columns get meaning only through this mapping. Moving a property to
        ' another extra column changes which stored value it reads and writes.
        AddFieldPropertyMap("extra_2", "OlapManagerAccess", FENVELIN.CData.SQLFormatEnum.Number)
        AddFieldPropertyMap("extra_3", "ETLManagerAccess", FENVELIN.CData.SQLFormatEnum.Number)
        AddFieldPropertyMap("extra_4", "DCSRole", FENVELIN.CData.SQLFormatEnum.Number)
    End Sub

    Protected Overrides Sub SetForeignObjectExposers()
    End Sub

    'Called when relationship is estableshed between this and the parent object
    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
        ' Returns Nothing for any input.
        Return Nothing
    End Function
End Class
