''' <summary>
''' Holds one row of the cost_code_dim table as a FENVELIN.CDataEntity, with Code and Name mapped as
''' string columns and CodeAndName joining them as "code - name".
''' </summary>
Public Class ALCostCode
    Inherits FENVELIN.CDataEntity

    Private mstrCode As String
    Private mstrName As String

    Public Property Code() As String
        Get
            Code = mstrCode
        End Get
        Set(ByVal value As String)
            mstrCode = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Name = mstrName
        End Get
        Set(ByVal value As String)
            mstrName = value
        End Set
    End Property
    Public ReadOnly Property CodeAndName() As String
        Get
            CodeAndName = Me.Code & " - " & Me.Name
        End Get
    End Property

    Public Overrides Sub AddChild(ByVal obj As Object)

    End Sub

    Public Overrides Function GetNewInstance() As Object
        ' Returns a blank cost code on the same connection string.
        GetNewInstance = New ALCostCode(Me.ConnectionString)
    End Function

    Protected Overrides Sub SetChildObjectExposers()

    End Sub

    Protected Overrides Sub SetFieldPropertyMappings()
        Me.AddFieldPropertyMap("code", "Code", FENVELIN.CData.SQLFormatEnum.eALString)
        Me.AddFieldPropertyMap("name", "Name", FENVELIN.CData.SQLFormatEnum.eALString)
    End Sub

    Protected Overrides Sub SetForeignObjectExposers()

    End Sub

    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object

    End Function

    Public Sub New(ByVal ConnectionString As String)

        ' Unlike ALCompany, the base is given "code"/"Code" rather than "id"/"ID", so this table's
        ' rows are keyed by their code column, not a numeric id.
        MyBase.New("cost_code_dim", "code", "Code", ConnectionString, True)
        ' Name starts empty rather than Nothing.
        mstrName = ""
    End Sub

End Class
