' Maps one row of the layout_def table, keyed on its id column, to Name, Code, DefinitionType and
' SortSequence, and registers those four columns with the base entity in SetFieldPropertyMappings.
Imports FENVELIN.CData
Public Class ALLayoutCode
    Inherits FENVELIN.CDataEntity

    Private mstrName As String = ""
    Private mstrCode As String
    Private mstrDefinitionType As String
    ''' <summary>
    ''' Held as a string even though SortSequence exposes a Long. The setter converts the number to
    ''' text on assignment and the getter converts it back with CLng, so 5 is stored as "5" and read
    ''' back as 5.
    ''' </summary>
    Private mlngSortSequence As String

    Public Sub New(ByVal ConnectionString As String)

        MyBase.New("layout_def", "id", "ID", ConnectionString, True)

    End Sub

    Public Property Name() As String
        Get
            Return mstrName
        End Get
        Set(ByVal Value As String)
            mstrName = Value
        End Set
    End Property

    Public Property Code() As String
        Get
            Return mstrCode
        End Get
        Set(ByVal Value As String)
            mstrCode = Value
        End Set
    End Property

    Public Property DefinitionType() As String
        Get
            Return mstrDefinitionType
        End Get
        Set(ByVal Value As String)
            mstrDefinitionType = Value
        End Set
    End Property

    Public Property SortSequence() As Long
        Get
            Return CLng(mlngSortSequence)
        End Get
        Set(ByVal Value As Long)
            mlngSortSequence = Value
        End Set
    End Property

    Public Overrides Sub AddChild(ByVal obj As Object)
    End Sub


    Public Overrides Function GetNewInstance() As Object
        Return New ALLayoutCode(ConnectionString)
    End Function

    Protected Overrides Sub SetChildObjectExposers()

    End Sub

    ''' <summary>
    ''' Column names are on the left and property names on the right. sort_sequence is registered in
    ''' number format even though the backing field stores text.
    ''' </summary>
    Protected Overrides Sub SetFieldPropertyMappings()

        AddFieldPropertyMap("name", "Name", SQLFormatEnum.StringFormat)
        AddFieldPropertyMap("code", "Code", SQLFormatEnum.StringFormat)
        AddFieldPropertyMap("def_type", "DefinitionType", SQLFormatEnum.StringFormat)
        AddFieldPropertyMap("sort_sequence", "SortSequence", SQLFormatEnum.NumberFormat)

    End Sub

    Protected Overrides Sub SetForeignObjectExposers()

    End Sub

    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object

    End Function
End Class
