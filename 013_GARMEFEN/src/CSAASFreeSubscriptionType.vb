' Maps the saas_subscriptionfreetypes lookup table to an entity with a mapped Name, plus fixed ids
' for the kinds of free subscription.
Imports FENVELIN

<ElneLia()> _
Public Class CSAASFreeSubscriptionType
    Inherits CDataEntity

	''' <summary>
	''' These numbers only carry meaning if the table holds rows with the same ids.
	''' </summary>
	Public Enum FreeSubscriptionTypeEnum
		eFreeTrial = 1
		eMakeUnhappyCustomerHappy = 2
	End Enum

	''' <summary>
	''' Uses the connection CSAASDB builds from an empty string; there is no overload that takes
	''' another.
	''' </summary>
	Public Sub New()
		MyBase.New("saas_subscriptionfreetypes", "id", "ID", New CSAASDB("").ConnectionString, True)
	End Sub
	Private mstrName As String

    Public Overrides Function GetNewInstance() As Object
        Return New CSAASFreeSubscriptionType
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
