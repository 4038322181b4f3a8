''' <summary>
''' Holds one record of the "accesor" entity: a name, a password, a type id, a barred flag, and a
''' user type stored in column extra_1. The constructor differs from the other entities: it first
''' builds a GARMEFEN.CSAASDB from the given string and passes that object's ConnectionString to
''' FENVELIN.CDataEntity. SetFieldPropertyMappings links the five columns to the properties. The
''' remaining overrides are empty or return Nothing.
''' </summary>
Public Class clsUser
    Inherits FENVELIN.CDataEntity

    Private gStrName As String
    Private gStrPassword As String
    Private gIntTypeId As Integer
    ''' <summary>
    ''' Barred is an Integer, not a Boolean, and is mapped as a Number.
    ''' </summary>
    Private gIntBarred As Integer
    Private mlngUserType As Long

    ''' <summary>
    ''' Names the two user types 0 and 1. UserType is a Long, so the enum is not enforced and any
    ''' other number can be stored.
    ''' </summary>
    Public Enum eUserType
        eStandard = 0
        eDCS = 1
    End Enum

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
            Return Me.mlngUserType
        End Get
        Set(ByVal value As Long)
            Me.mlngUserType = value
        End Set
    End Property

    Public Sub New(ByVal ConnectionString As String)
        ' Unlike the other entities, the base receives the ConnectionString of a GARMEFEN.CSAASDB
        ' built from the argument, not the argument itself.
        MyBase.New("accesor", "id", "Id", New GARMEFEN.CSAASDB(ConnectionString).ConnectionString, True)
    End Sub
    Public Overrides Sub AddChild(ByVal obj As Object)
    End Sub
    Public Overrides Function GetNewInstance() As Object
        ' Passes the base's ConnectionString into the constructor, which wraps it in a new
        ' GARMEFEN.CSAASDB again before giving it to the base.
        Return New clsUser(ConnectionString)
    End Function

    Protected Overrides Sub SetChildObjectExposers()
    End Sub

    Protected Overrides Sub SetFieldPropertyMappings()
        AddFieldPropertyMap("name", "Name", FENVELIN.CData.SQLFormatEnum.Text)
        ' The password goes to pswd as Text exactly as the property holds it. Nothing in this
        ' class transforms it.
        AddFieldPropertyMap("pswd", "Password", FENVELIN.CData.SQLFormatEnum.Text)
        AddFieldPropertyMap("type_id", "TypeId", FENVELIN.CData.SQLFormatEnum.Number)
        AddFieldPropertyMap("barred", "Barred", FENVELIN.CData.SQLFormatEnum.Number)
        ' UserType is stored in the generic extra_1 column, so code comparing it with eUserType
        ' must cast between Long and the enum.
        AddFieldPropertyMap("extra_1", "UserType", FENVELIN.CData.SQLFormatEnum.Number)
    End Sub

    Protected Overrides Sub SetForeignObjectExposers()
    End Sub

    'Called when relationship is estableshed between this and the parent object
    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
        ' Returns Nothing for any input.
        Return Nothing
    End Function

    
End Class
