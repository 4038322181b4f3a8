' Holds an accesor record with a name, a password, a type id, a barred value and a user type,
' mapped onto FENVELIN.CDataEntity by SetFieldPropertyMappings. The nested eUserType enum lists
' two kinds, but UserType is a plain Long, so callers compare or convert it themselves.
Option Strict On
Option Explicit On 
Imports System.Data.SqlTypes
Imports FENVELIN.CData
Imports GARMEFEN
Public Class clsUser
    Inherits FENVELIN.CDataEntity


    ''' <summary>
    ''' eStandard is 0 and eDCS is 1; nothing here checks that UserType stays within these two
    ''' values.
    ''' </summary>
    Public Enum eUserType As Integer
        eStandard = 0
        eDCS = 1
    End Enum


    Private gStrName As String
    ''' <summary>
    ''' The password is kept exactly as set and is paired with the "pswd" field as text; this class
    ''' does not transform it.
    ''' </summary>
    Private gStrPassword As String
    Private gIntTypeId As Integer
    ''' <summary>
    ''' Barred is an Integer rather than a Boolean, and this class puts no limit on its values.
    ''' </summary>
    Private gIntBarred As Integer
    Private mlngUserType As Long

    Public Property Name() As String

        Get
            Return gStrName
        End Get
        Set(ByVal Value As String)
            gStrName = Value
        End Set

    End Property
    Public Property Password() As String

        Get
            Return gStrPassword
        End Get
        Set(ByVal Value As String)
            gStrPassword = Value
        End Set

    End Property
    Public Property TypeId() As Integer

        Get
            Return gIntTypeId
        End Get
        Set(ByVal Value As Integer)
            gIntTypeId = Value
        End Set

    End Property
    Public Property Barred() As Integer

        Get
            Return gIntBarred
        End Get
        Set(ByVal Value As Integer)
            gIntBarred = Value
        End Set
    End Property
    Public Property UserType() As Long
        Get
            Return mlngUserType
        End Get
        Set(ByVal value As Long)
            mlngUserType = value
        End Set
    End Property

    Public Sub New(ByVal ConnectionString As String)
        ' As in cTenantAccesor, the base receives the ConnectionString of a new CSAASDB built from
        ' the argument. The first name passed, "accesor", matches the accesor_id fields of the
        ' link entities.
        MyBase.New("accesor", "id", "Id", New CSAASDB(ConnectionString).ConnectionString, True)
    End Sub

    Public Overrides Sub AddChild(ByVal obj As Object)

    End Sub
    Public Overrides Function GetNewInstance() As Object
        Dim objNewClass = New clsUser(ConnectionString)
        Return objNewClass
    End Function

    Protected Overrides Sub SetChildObjectExposers()

    End Sub
    Protected Overrides Sub SetFieldPropertyMappings()

        AddFieldPropertyMap("name", "Name", SQLFormatEnum.eVarChar)
        AddFieldPropertyMap("pswd", "Password", SQLFormatEnum.eVarChar)
        AddFieldPropertyMap("type_id", "TypeId", SQLFormatEnum.eNumeric)
        AddFieldPropertyMap("barred", "Barred", SQLFormatEnum.eNumeric)
        ' The user type is stored under the generic extra_1 name.
        AddFieldPropertyMap("extra_1", "UserType", SQLFormatEnum.eNumeric)

    End Sub
    Protected Overrides Sub SetForeignObjectExposers()

    End Sub
    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object

        Return Nothing

    End Function
End Class
