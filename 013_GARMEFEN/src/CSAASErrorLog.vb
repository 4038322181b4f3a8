' Represents one row of the saas_errlog table, describing a logged error together with the login
' it was raised under. The only constructor always uses the configured default connection, and
' SetFieldPropertyMappings pairs each persisted property with its column.
Imports FENVELIN
Imports FENVELIN.CData
Public Class CSAASErrorLog
    Inherits CDataEntity

    Private mlngLogin As Long
    Private mlngErrorNo As Long
    Private mstrErrDesc As String 
    Private mstrErrSource As String
    Private mstrErrReport As String
    Private mstrErrTrace As String
    Private mstrErrVersion As String
    ''' <summary>
    ''' dtStamp is the only property with no entry in SetFieldPropertyMappings, so it is not part of
    ''' the column map.
    ''' </summary>
    Private mdtStamp As Date

    Public Property Login() As Long
        Get
            Login = mlngLogin
        End Get
        Set(ByVal Value As Long)
            mlngLogin = Value
        End Set
    End Property

    Public Property ErrorNumber() As Long
        Get
            ErrorNumber = mlngErrorNo
        End Get
        Set(ByVal Value As Long)
            mlngErrorNo = Value
        End Set
    End Property

    Public Property ErrorDesc() As String
        Get
            ErrorDesc = mstrErrDesc
        End Get
        Set(ByVal Value As String)
            mstrErrDesc = Value
        End Set
    End Property

    Public Property ErrorSource() As String
        Get
            ErrorSource = mstrErrSource
        End Get
        Set(ByVal Value As String)
            mstrErrSource = Value
        End Set
    End Property

    Public Property ErrorReport() As String
        Get
            ErrorReport = mstrErrReport
        End Get
        Set(ByVal Value As String)
            mstrErrReport = Value
        End Set
    End Property

    Public Property ErrorTrace() As String
        Get
            ErrorTrace = mstrErrTrace
        End Get
        Set(ByVal Value As String)
            mstrErrTrace = Value
        End Set
    End Property

    Public Property ErrorVersion() As String
        Get
            ErrorVersion = mstrErrVersion
        End Get
        Set(ByVal Value As String)
            mstrErrVersion = Value
        End Set
    End Property

    Public Property dtStamp() As Date
        Get
            dtStamp = mdtStamp
        End Get
        Set(ByVal Value As Date)
            mdtStamp = Value
        End Set
    End Property


    ''' <summary>
    ''' New entries follow the same pattern: the column string, the property name string, and
    ''' sqlNumber for a Long or sqlString for a String property. Column names here are mixed case
    ''' and abbreviated, so they cannot be inferred from the property names.
    ''' </summary>
    Protected Overrides Sub SetFieldPropertyMappings()
        'populate the field property map for this database object.
        AddFieldPropertyMap("Login_id", "Login", SQLFormatEnum.sqlNumber)
        AddFieldPropertyMap("Err_Num", "ErrorNumber", SQLFormatEnum.sqlNumber)
        AddFieldPropertyMap("Err_Desc", "ErrorDesc", SQLFormatEnum.sqlString)
        AddFieldPropertyMap("Err_Src", "ErrorSource", SQLFormatEnum.sqlString)
        AddFieldPropertyMap("Err_Rep", "ErrorReport", SQLFormatEnum.sqlString)
        AddFieldPropertyMap("Err_Trac", "ErrorTrace", SQLFormatEnum.sqlString)
        AddFieldPropertyMap("Err_Ver", "ErrorVersion", SQLFormatEnum.sqlString)
    End Sub

    ''' <summary>
    ''' Takes no connection string, so every instance, including those from GetNewInstance, uses the
    ''' default from CSAASDB("").
    ''' </summary>
    Public Sub New()
        MyBase.New("saas_errlog", "id", "ID", New CSAASDB("").ConnectionString, True)
    End Sub


    Public Overrides Function GetNewInstance() As Object
        Dim NewObjGroup As New CSAASErrorLog
        Return NewObjGroup
    End Function

    ''' <summary>
    ''' Stores the relation on the base; with no Return statement the function yields Nothing.
    ''' </summary>
    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
        MyBase.MasterRelation = masterRelation
    End Function

    ''' <summary>
    ''' The error log has no foreign or child objects, and AddChild ignores whatever it is given.
    ''' </summary>
    Protected Overrides Sub SetForeignObjectExposers()
    End Sub
    Protected Overrides Sub SetChildObjectExposers()
    End Sub

    Public Overrides Sub AddChild(ByVal Obj As Object)
    End Sub

End Class
