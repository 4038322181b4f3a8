' Maps the saas_salestatus lookup table, whose rows carry only a name, and defines the status
' values a sale uses: MakeSale starts a sale as ePendingPayment, Pay moves it to ePaid and
' CSAASSale.IsFree tests for eFree.
Imports FENVELIN

<FENVELIN.ElneLiaAttribute()> _
Public Class CSAASSaleStatus
    Inherits CDataEntity

    Private mstrName As String

    ''' <summary>
    ''' CSAASSale maps its status to column fk_sale_status_id as a long, so these numbers are what
    ''' that column holds.
    ''' </summary>
    Public Enum SaleStatusEnum
        eFree = 1
        ePendingPayment = 2
        ePaid = 3
    End Enum

    Public Sub New()
        MyBase.New("saas_salestatus", "id", "ID", New CSAASDB("").ConnectionString, True)
    End Sub

    Public Property Name() As String
        Get
            Return mstrName
        End Get
        Set(ByVal Value As String)
            mstrName = Value
        End Set
    End Property


    Public Overrides Function GetNewInstance() As Object
        Return New CSAASSaleStatus
    End Function

    Protected Overrides Sub SetFieldPropertyMappings()
        AddFieldPropertyMap("name", "Name", CData.SQLFormatEnum.eString)
    End Sub


    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
        Me.MasterRelation = masterRelation
    End Function

    Protected Overrides Sub SetForeignObjectExposers()

    End Sub

    Protected Overrides Sub SetChildObjectExposers()

    End Sub

    ''' <summary>
    ''' Ignores any child passed in.
    ''' </summary>
    Public Overrides Sub AddChild(ByVal obj As Object)

    End Sub
End Class
