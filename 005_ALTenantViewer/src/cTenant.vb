''' <summary>
''' Maps the tenant table onto a FENVELIN.CDataEntity with two string properties, Code and Name,
''' tied to the code and name columns. The base is built with "tenant", "id", "Id", the connection
''' string and True. GetNewInstance returns a new cTenant on the same connection string. The child
''' and foreign exposers and AddChild do nothing, and SetMasterRelationShip returns Nothing.
''' </summary>
Public Class cTenant
    Inherits FENVELIN.CDataEntity

    Private gCode As String
    Private gName As String

#Region " Property Definition "

    Public Property Code() As String
        Get
            Return gCode
        End Get
        Set(ByVal Value As String)
            gCode = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return gName
        End Get
        Set(ByVal Value As String)
            gName = Value
        End Set
    End Property


#End Region

    Public Sub New(ByVal ConnectionString As String)

        MyBase.New("tenant", "id", "Id", ConnectionString, True)

    End Sub

    Public Overrides Sub AddChild(ByVal obj As Object)

    End Sub

    Public Overrides Function GetNewInstance() As Object
        Return New cTenant(Me.ConnectionString)
    End Function

    Protected Overrides Sub SetChildObjectExposers()
        'do nothn

    End Sub

    Protected Overrides Sub SetFieldPropertyMappings()

        AddFieldPropertyMap("code", "Code", FENVELIN.CData.SQLFormatEnum.STRING)
        AddFieldPropertyMap("name", "Name", FENVELIN.CData.SQLFormatEnum.STRING)

    End Sub

    Protected Overrides Sub SetForeignObjectExposers()

    End Sub

    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
        Return Nothing
    End Function

End Class
