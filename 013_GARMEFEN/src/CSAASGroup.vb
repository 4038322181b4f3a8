' Represents one row of the groups table: text fields such as name, type and system code, plus
' nullable add and modify date stamps. The constructor passes its optional connection string
' through CSAASDB. GetNewInstance reuses this entity's resolved ConnectionString, so new instances
' point at the same database. No foreign or child objects are exposed.
Option Strict Off
Imports FENVELIN
Imports FENVELIN.CData

Public Class CSAASGroup
    Inherits CDataEntity

    Private mstrName As String
    Private mstrType As String
    Private mstrInputMask As String
    ''' <summary>
    ''' Nullable so a group can have no add or modify stamp; both are mapped as sqlDate.
    ''' </summary>
    Private mdtAddDateStamp As Nullable(Of Date)
    Private mdtModDateStamp As Nullable(Of Date)
    Private mstrDescription As String
    Private mstrSysModule As String
    Private mstrSystemCode As String

    Public Property Name() As String
        Get
            Name = mstrName
        End Get
        Set(ByVal Value As String)
            mstrName = Value
        End Set
    End Property


    Public Property Type() As String
        Get
            Type = mstrType
        End Get
        Set(ByVal Value As String)
            mstrType = Value
        End Set
    End Property

    Public Property InputMask() As String
        Get
            InputMask = mstrInputMask
        End Get
        Set(ByVal Value As String)
            mstrInputMask = Value
        End Set
    End Property

    Public Property AddDateStamp() As Nullable(Of Date)
        Get
            AddDateStamp = mdtAddDateStamp
        End Get
        Set(ByVal Value As Nullable(Of Date))
            mdtAddDateStamp = Value
        End Set
    End Property

    Public Property ModDateStamp() As Nullable(Of Date)
        Get
            ModDateStamp = mdtModDateStamp
        End Get
        Set(ByVal Value As Nullable(Of Date))
            mdtModDateStamp = Value
        End Set
    End Property

    Public Property Description() As String
        Get
            Description = mstrDescription
        End Get
        Set(ByVal Value As String)
            mstrDescription = Value
        End Set
    End Property


    Public Property SysModule() As String
        Get
            SysModule = mstrSysModule
        End Get
        Set(ByVal Value As String)
            mstrSysModule = Value
        End Set
    End Property

    Public Property SystemCode() As String
        Get
            SystemCode = mstrSystemCode
        End Get
        Set(ByVal Value As String)
            mstrSystemCode = Value
        End Set
    End Property

    ''' <summary>
    ''' With the default empty string the connection comes from configuration; callers that need
    ''' another database pass a prefixed or literal string.
    ''' </summary>
    Public Sub New(Optional ByVal ConnectionString As String = "")
        MyBase.New("groups", "id", "ID", New CSAASDB(ConnectionString).ConnectionString, True)
    End Sub

    Protected Overrides Sub SetFieldPropertyMappings()
        'populate the field property map for this database object.
        AddFieldPropertyMap("name", "Name", SQLFormatEnum.sqlString)
        AddFieldPropertyMap("type", "Type", SQLFormatEnum.sqlString)
        AddFieldPropertyMap("input_mask", "InputMask", SQLFormatEnum.sqlString)
        AddFieldPropertyMap("add_dt_stamp", "AddDateStamp", SQLFormatEnum.sqlDate)
        AddFieldPropertyMap("mod_dt_stamp", "ModDateStamp", SQLFormatEnum.sqlDate)
        AddFieldPropertyMap("description", "Description", SQLFormatEnum.sqlString)
        AddFieldPropertyMap("sys_module", "SysModule", SQLFormatEnum.sqlString)
        AddFieldPropertyMap("system_code", "SystemCode", SQLFormatEnum.sqlString)
    End Sub

    ''' <summary>
    ''' Passes on the already-resolved string. Since it normally lacks an "INI:" or "SVD:" prefix,
    ''' CSAASDB returns it unchanged and the copy shares this instance's connection.
    ''' </summary>
    Public Overrides Function GetNewInstance() As Object
        Return New CSAASGroup(Me.ConnectionString)
    End Function

    ''' <summary>
    ''' Stores the relation on the base and returns Nothing.
    ''' </summary>
    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object

        MyBase.MasterRelation = masterRelation
    End Function

    Protected Overrides Sub SetForeignObjectExposers()
    End Sub

    Protected Overrides Sub SetChildObjectExposers()
    End Sub

    ''' <summary>
    ''' Children are accepted without any effect.
    ''' </summary>
    Public Overrides Sub AddChild(ByVal obj As Object)
       
    End Sub

    ''' <summary>
    ''' eReport is fixed at 1; no member of this class reads the enum.
    ''' </summary>
    Public Enum GroupEntityEnum
        eReport = 1
    End Enum

    
End Class
