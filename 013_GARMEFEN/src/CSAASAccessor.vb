Imports FENVELIN
''' <summary>
''' Maps one row of the accesor table, keyed by id, in the database reached through CSAASDB.
''' </summary>
Public Class CSAASAccessor
    Inherits CDataEntity

    ''' <summary>
    ''' These backing fields never appear in the mappings below: only the property names do, so the
    ''' columns reach these values through their properties.
    ''' </summary>
    Private mstrName As String
    Private mstrPswd As String
    Private mlngTypeId As Long
    ''' <summary>
    ''' Barred is a Long rather than a Boolean, so any numeric value the column holds is kept as it
    ''' is and not reduced to true or false.
    ''' </summary>
    Private mlngBarred As Long
    Private mlngExtra1 As Long
    Private mlngExtra2 As Long
    Private mlngExtra3 As Long
    Private mlngExtra4 As Long
    Private mlngExtra5 As Long
    Private mlngExtra6 As Long
    Private mlngUserLevelId As Long
    Private mlngDefaultSystemtypeId As Long


    ''' <summary>
    ''' The argument is not handed to the base directly: it goes into a new CSAASDB, and that
    ''' object's ConnectionString is what the base receives, so the default empty value leaves the
    ''' choice of connection to CSAASDB.
    ''' </summary>
    Public Sub New(Optional ByVal ConnectionString As String = "")
        ' Table and key names are passed as strings and must match the database exactly as
        ' written.
        MyBase.New("accesor", "id", "ID", New CSAASDB(ConnectionString).ConnectionString, True)
    End Sub

    ''' <summary>
    ''' Like every property in this class, the getter and setter pass the value through unchanged
    ''' with no check, so nulls and ranges are left to callers and the database.
    ''' </summary>
    Public Property Name() As String
        Get
            Return mstrName
        End Get
        Set(ByVal Value As String)
            mstrName = Value
        End Set
    End Property

    ''' <summary>
    ''' Nothing in this class transforms this value, and the mapping treats it as text just like
    ''' Name.
    ''' </summary>
    Public Property Pswd() As String
        Get
            Return mstrPswd
        End Get
        Set(ByVal Value As String)
            mstrPswd = Value
        End Set
    End Property

    Public Property TypeId() As Long
        Get
            Return mlngTypeId
        End Get
        Set(ByVal Value As Long)
            mlngTypeId = Value
        End Set
    End Property

    Public Property Barred() As Long
        Get
            Return mlngBarred
        End Get
        Set(ByVal Value As Long)
            mlngBarred = Value
        End Set
    End Property

    ''' <summary>
    ''' Extra1 to Extra6 are alike: each wraps its own field and maps in turn to column extra_1 to
    ''' extra_6.
    ''' </summary>
    Public Property Extra1() As Long
        Get
            Return mlngExtra1
        End Get
        Set(ByVal Value As Long)
            mlngExtra1 = Value
        End Set
    End Property

    Public Property Extra2() As Long
        Get
            Return mlngExtra2
        End Get
        Set(ByVal Value As Long)
            mlngExtra2 = Value
        End Set
    End Property

    Public Property Extra3() As Long
        Get
            Return mlngExtra3
        End Get
        Set(ByVal Value As Long)
            mlngExtra3 = Value
        End Set
    End Property

    Public Property Extra4() As Long
        Get
            Return mlngExtra4
        End Get
        Set(ByVal Value As Long)
            mlngExtra4 = Value
        End Set
    End Property

    Public Property Extra5() As Long
        Get
            Return mlngExtra5
        End Get
        Set(ByVal Value As Long)
            mlngExtra5 = Value
        End Set
    End Property

    Public Property Extra6() As Long
        Get
            Return mlngExtra6
        End Get
        Set(ByVal Value As Long)
            mlngExtra6 = Value
        End Set
    End Property

    Public Property UserLevelId() As Long
        Get
            Return mlngUserLevelId
        End Get
        Set(ByVal Value As Long)
            mlngUserLevelId = Value
        End Set
    End Property

    Public Property DefaultSystemtypeId() As Long
        Get
            Return mlngDefaultSystemtypeId
        End Get
        Set(ByVal Value As Long)
            mlngDefaultSystemtypeId = Value
        End Set
    End Property

    ''' <summary>
    ''' The copy is built with no argument, so it gets the constructor's default rather than the
    ''' connection string this object was made with.
    ''' </summary>
    Public Overrides Function GetNewInstance() As Object
        GetNewInstance = New CSAASAccessor
    End Function

    ''' <summary>
    ''' Every property is mapped here by its name as a string. name and pswd are text, and all the
    ''' others are numeric. A property added above needs a line here too, and renaming one needs the
    ''' same change here.
    ''' </summary>
    Protected Overrides Sub SetFieldPropertyMappings()
        ' Each call pairs a column, a property and a format; for example, "type_id" goes to TypeId
        ' as NumberType, so that column is treated as a number.
        AddFieldPropertyMap("name", "Name", CData.SQLFormatEnum.TextType)
        AddFieldPropertyMap("pswd", "Pswd", CData.SQLFormatEnum.TextType)
        AddFieldPropertyMap("type_id", "TypeId", CData.SQLFormatEnum.NumberType)
        AddFieldPropertyMap("barred", "Barred", CData.SQLFormatEnum.NumberType)
        AddFieldPropertyMap("extra_1", "Extra1", CData.SQLFormatEnum.NumberType)
        AddFieldPropertyMap("extra_2", "Extra2", CData.SQLFormatEnum.NumberType)
        AddFieldPropertyMap("extra_3", "Extra3", CData.SQLFormatEnum.NumberType)
        AddFieldPropertyMap("extra_4", "Extra4", CData.SQLFormatEnum.NumberType)
        AddFieldPropertyMap("extra_5", "Extra5", CData.SQLFormatEnum.NumberType)
        AddFieldPropertyMap("extra_6", "Extra6", CData.SQLFormatEnum.NumberType)
        AddFieldPropertyMap("user_level_id", "UserLevelId", CData.SQLFormatEnum.NumberType)
        AddFieldPropertyMap("default_systemtype_id", "DefaultSystemtypeId", CData.SQLFormatEnum.NumberType)
    End Sub


    ''' <summary>
    ''' Stores the value in MasterRelation and always returns Nothing.
    ''' </summary>
    Public Overrides Function SetMasterRelationShip(ByVal masterRelationValue As Object) As Object
        ' The value is taken with no type or null check, so whatever the caller passes, Nothing
        ' included, replaces the current MasterRelation.
        MasterRelation = masterRelationValue
        SetMasterRelationShip = Nothing
    End Function

    ''' <summary>
    ''' Left empty, so this entity registers no foreign objects through this hook.
    ''' </summary>
    Protected Overrides Sub SetForeignObjectExposers()

    End Sub

    ''' <summary>
    ''' Left empty as well, so no child objects are registered here.
    ''' </summary>
    Protected Overrides Sub SetChildObjectExposers()

    End Sub

    ''' <summary>
    ''' The argument is ignored: any object passed, Nothing included, is dropped without error and
    ''' nothing is stored.
    ''' </summary>
    Public Overrides Sub AddChild(ByVal obj As Object)
        ' no childs
    End Sub
End Class
