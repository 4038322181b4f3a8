' Maps one row of the table saas_connection_info_customerror4unhandlederrors onto an object built
' on CDataEntity. The constructor gives the base class the table name, the key column "id", the
' key name "ID", a connection string from CSAASDB and a True flag. SetFieldPropertyMappings binds
' the two columns to the two properties. The child, foreign and master relation hooks are empty
' overrides.
Imports FENVELIN
Public Class CSAASConnectionCustomError4UnhandledError
    Inherits CDataEntity

    Private mlngFKConnectionInfoID As Long
    Private mstrCustomDescription As String

    Public Property FKConnectionInfoID() As Long
        Get
            Return mlngFKConnectionInfoID
        End Get
        Set(ByVal Value As Long)
            mlngFKConnectionInfoID = Value
        End Set
    End Property

    Public Property CustomDescription() As String
        Get
            Return mstrCustomDescription
        End Get
        Set(ByVal Value As String)
            mstrCustomDescription = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New("saas_connection_info_customerror4unhandlederrors", "id", "ID", New CSAASDB("").ConnectionString, True)
    End Sub

    Public Overrides Sub AddChild(ByVal obj As Object)

    End Sub

    Public Overrides Function GetNewInstance() As Object
        ' Returns a fresh, empty object of this same type, so generic base-class code can create
        ' rows of this entity.
        GetNewInstance = New CSAASConnectionCustomError4UnhandledError
    End Function

    Protected Overrides Sub SetChildObjectExposers()

    End Sub

    Protected Overrides Sub SetFieldPropertyMappings()
        ' The SQL format tag must match the column type: NumberType for the Long key, TextType for
        ' the string.
        AddFieldPropertyMap("fk_connection_info_id", "FKConnectionInfoID", CData.SQLFormatEnum.NumberType)
        AddFieldPropertyMap("custom_description", "CustomDescription", CData.SQLFormatEnum.TextType)
    End Sub

    Protected Overrides Sub SetForeignObjectExposers()

    End Sub

    ''' <summary>
    ''' With an empty body, this Function returns Nothing.
    ''' </summary>
    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object

    End Function
End Class
