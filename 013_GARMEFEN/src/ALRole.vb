' Maps a row of the role table to a name, four permission-mode numbers, a role type, two access
' numbers and a Boolean flag. Several properties are stored in the generic columns extra_1 to
' extra_4, so the meaning of those columns comes only from this mapping. The class enforces no
' rules on the values; it only carries them between the table and its properties.
Imports FENVELIN.CData

Public Class ALRole
    Inherits FENVELIN.CDataEntity

    Private mstrName As String = ""
	''' <summary>
	''' The permission modes are plain Long values. No range is checked here; their meaning is
	''' decided by the code that reads them.
	''' </summary>
	Private mlngRmngrPermissionMode As Long
	Private mlngRmngrObjectPermissionMode As Long
	Private mlngAdminPermissionMode As Long
    Private mlngAdminObjectPermissionMode As Long
    Private mlngRoleType As Long
    Private mlngOlapManagerAccess As Long
    Private mlngETLManagerAccess As Long
    Private mblnDCSRole As Boolean

    Public Property Name() As String
        Get
            Return mstrName
        End Get
        Set(ByVal Value As String)
            mstrName = Value
        End Set
    End Property

	Public Property RmngrPermissionMode() As Long
		Get
			Return mlngRmngrPermissionMode
		End Get
		Set(ByVal Value As Long)
			mlngRmngrPermissionMode = Value
		End Set
	End Property

	Public Property RmngrObjectPermissionMode() As Long
		Get
			Return mlngRmngrObjectPermissionMode
		End Get
		Set(ByVal Value As Long)
			mlngRmngrObjectPermissionMode = Value
		End Set
	End Property

	Public Property AdminPermissionMode() As Long
		Get
			Return mlngAdminPermissionMode
		End Get
		Set(ByVal Value As Long)
			mlngAdminPermissionMode = Value
		End Set
	End Property

	Public Property AdminObjectPermissionMode() As Long
		Get
			Return mlngAdminObjectPermissionMode
		End Get
		Set(ByVal Value As Long)
			mlngAdminObjectPermissionMode = Value
		End Set
	End Property

	Public Property RoleType() As Long
		Get
			Return mlngRoleType
		End Get
		Set(ByVal Value As Long)
			mlngRoleType = Value
		End Set
	End Property

	Public Property OlapManagerAccess() As Long
		Get
			Return mlngOlapManagerAccess
		End Get
		Set(ByVal Value As Long)
			mlngOlapManagerAccess = Value
		End Set
	End Property

	Public Property ETLManagerAccess() As Long
		Get
			Return mlngETLManagerAccess
		End Get
		Set(ByVal Value As Long)
			mlngETLManagerAccess = Value
		End Set
	End Property

	Public Property DCSRole() As Boolean
		Get
			Return mblnDCSRole
		End Get
		Set(ByVal Value As Boolean)
			mblnDCSRole = Value
		End Set
	End Property

    Public Overrides Sub AddChild(ByVal obj As Object)
    End Sub


    Public Overrides Function GetNewInstance() As Object
        Return New ALRole(ConnectionString)
    End Function

    Protected Overrides Sub SetChildObjectExposers()

    End Sub

    ''' <summary>
    ''' Property and column names differ here: access_mode and object_access_mode feed the Rmngr
    ''' modes, and the admint_ columns feed the Admin modes. extra_1 to extra_4 hold RoleType,
    ''' OlapManagerAccess, ETLManagerAccess and DCSRole, in that order.
    ''' </summary>
    Protected Overrides Sub SetFieldPropertyMappings()

        AddFieldPropertyMap("name", "Name", SQLFormatEnum.StringFormat)
        AddFieldPropertyMap("access_mode", "RmngrPermissionMode", SQLFormatEnum.NumberFormat)
		AddFieldPropertyMap("object_access_mode", "RmngrObjectPermissionMode", SQLFormatEnum.NumberFormat)
		AddFieldPropertyMap("admint_access_mode", "AdminPermissionMode", SQLFormatEnum.NumberFormat)
		AddFieldPropertyMap("admint_object_access_mode", "AdminObjectPermissionMode", SQLFormatEnum.NumberFormat)
		AddFieldPropertyMap("extra_1", "RoleType", SQLFormatEnum.NumberFormat)
		AddFieldPropertyMap("extra_2", "OlapManagerAccess", SQLFormatEnum.NumberFormat)
		AddFieldPropertyMap("extra_3", "ETLManagerAccess", SQLFormatEnum.NumberFormat)
		' DCSRole is a Boolean property but is registered in number format, like the numeric
		' columns above it.
		AddFieldPropertyMap("extra_4", "DCSRole", SQLFormatEnum.NumberFormat)

    End Sub

    Protected Overrides Sub SetForeignObjectExposers()

    End Sub

    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object

    End Function

    Public Sub New(ByVal ConnectionString As String)
        ' Keyed on the id column, which is carried by the ID property.
        MyBase.New("role", "id", "ID", ConnectionString, True)

    End Sub
End Class
