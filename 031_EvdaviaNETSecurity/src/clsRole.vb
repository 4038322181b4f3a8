' Describes a role: a name, four access-mode integers and three further values kept in generic
' "extra" fields. SetFieldPropertyMappings is the only place that ties each property to its stored
' name. The child, foreign and master hooks are left empty.
Option Strict On
Option Explicit On 
Imports System.Data.SqlTypes
Imports FENVELIN.CData


Public Class clsRole
    Inherits FENVELIN.CDataEntity

    Private gStrName As String
    ''' <summary>
    ''' The access modes are plain integers, and this class puts no range or meaning on their
    ''' values.
    ''' </summary>
    Private gIntAccessMode As Integer
    Private gIntObjectAccessMode As Integer
    Private gIntAdminAccessMode As Integer
    Private gIntAdminObjectAccessMode As Integer
    Private gIntExtra1 As Integer
    ''' <summary>
    ''' These two are Long while the other access fields are Integer, matching the Long properties
    ''' that extra_2 and extra_3 feed.
    ''' </summary>
    Private mlngOlapManagerAccess As Long
    Private mlngETLManagerAccess As Long
    ''' <summary>
    ''' Held as the Boolean DCSRole but registered with the numeric format under extra_4.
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
    Public Property OlapManagerAccess() As Long
        Get
            Return mlngOlapManagerAccess
        End Get
        Set(ByVal value As Long)
            mlngOlapManagerAccess = value
        End Set
    End Property
    Public Property ETLManagerAccess() As Long
        Get
            Return mlngETLManagerAccess
        End Get
        Set(ByVal value As Long)
            mlngETLManagerAccess = value
        End Set
    End Property
    Public Property DCSRole() As Boolean
        Get
            Return mblnDCSRole
        End Get
        Set(ByVal value As Boolean)
            mblnDCSRole = value
        End Set
    End Property
    Public Sub New(ByVal ConnectionString As String)
        ' The base is given "role", "id" and "Id" with the connection string unchanged.
        MyBase.New("role", "id", "Id", ConnectionString, True)
    End Sub
    Public Overrides Sub AddChild(ByVal obj As Object)

    End Sub
    Public Overrides Function GetNewInstance() As Object

        ' Copies are built only from the connection string; no property values are carried over.
        Dim objNewClass = New clsRole(ConnectionString)

        Return objNewClass

    End Function
    Protected Overrides Sub SetChildObjectExposers()

    End Sub
    Protected Overrides Sub SetFieldPropertyMappings()

        ' Property names are passed as strings, so the compiler does not check them against the
        ' declarations above.
        AddFieldPropertyMap("name", "Name", SQLFormatEnum.eVarChar)
        AddFieldPropertyMap("access_mode", "AccessMode", SQLFormatEnum.eNumeric)
        AddFieldPropertyMap("object_access_mode", "ObjectAccessMode", SQLFormatEnum.eNumeric)
        ' The stored names are spelled "admint_access_mode" and "admint_object_access_mode" while
        ' the properties are AdminAccessMode and AdminObjectAccessMode, so searching for one
        ' spelling does not find the other.
        AddFieldPropertyMap("admint_access_mode", "AdminAccessMode", SQLFormatEnum.eNumeric)
        AddFieldPropertyMap("admint_object_access_mode", "AdminObjectAccessMode", SQLFormatEnum.eNumeric)
        AddFieldPropertyMap("extra_1", "Extra1", SQLFormatEnum.eNumeric)
        ' extra_2 to extra_4 carry OlapManagerAccess, ETLManagerAccess and DCSRole, so the generic
        ' stored names do not show what each holds.
        AddFieldPropertyMap("extra_2", "OlapManagerAccess", SQLFormatEnum.eNumeric)
        AddFieldPropertyMap("extra_3", "ETLManagerAccess", SQLFormatEnum.eNumeric)
        AddFieldPropertyMap("extra_4", "DCSRole", SQLFormatEnum.eNumeric)

    End Sub
    Protected Overrides Sub SetForeignObjectExposers()

    End Sub
    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object

        Return Nothing

    End Function

End Class
