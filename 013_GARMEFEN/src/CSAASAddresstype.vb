' Maps rows of saas_addresstype to a lookup entity with a single Name column, read and written
' through the CDataEntity base. AddressTypeEnum gives fixed ids that other code compares against
' stored keys.
Imports FENVELIN

<ElneLia()> _
Public Class CSAASAddresstype
    Inherits CDataEntity

	''' <summary>
	''' These numbers must equal the id values in saas_addresstype, because
	''' CSAASCustomer.BillingAddress filters FkAddressTypeId by Billing (3) directly.
	''' </summary>
	Public Enum AddressTypeEnum
		Postal = 1
        Physical = 2
        Billing = 3
	End Enum

	Public Sub New()
		MyBase.New("saas_addresstype", "id", "ID", New CSAASDB("").ConnectionString, True)
	End Sub

	Private mstrName As String

    Public Overrides Function GetNewInstance() As Object
        Return New CSAASAddresstype
    End Function

    Public Property Name() As String
        Get
            Return mstrName
        End Get
        Set(ByVal Value As String)
            mstrName = Value
        End Set
    End Property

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
