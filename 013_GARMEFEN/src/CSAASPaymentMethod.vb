' Maps the saas_paymentmethod lookup table to an entity with a mapped Name and fixed method ids.
Imports FENVELIN

<ElneLia()> _
Public Class CSAASPaymentMethod
    Inherits CDataEntity

    ''' <summary>
    ''' CSAASPayment stores its method as this enum and loads the row by its number, so eCreditCard
    ''' 1, eBankDeposit 2 and eCheque 3 must exist as ids in saas_paymentmethod.
    ''' </summary>
    Public Enum PaymentMethodEnum
        eCreditCard = 1
        eBankDeposit = 2
        eCheque = 3
    End Enum

    Private mstrName As String

    ''' <summary>
    ''' Always connects through the CSAASDB built from an empty string.
    ''' </summary>
    Public Sub New()
        MyBase.New("saas_paymentmethod", "id", "ID", New CSAASDB("").ConnectionString, True)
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
        Return New CSAASPaymentMethod
    End Function

    Protected Overrides Sub SetFieldPropertyMappings()
        AddFieldPropertyMap("name", "Name")
    End Sub

    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
        Me.MasterRelation = masterRelation
    End Function

    Protected Overrides Sub SetForeignObjectExposers()
    End Sub

    Protected Overrides Sub SetChildObjectExposers()
    End Sub

    Public Overrides Sub AddChild(ByVal obj As Object)
    End Sub

End Class
