' Maps the saas_customer_type lookup table, with Name as its only mapped column, to an entity that
' CSAASCustomer loads when validating CustomerTypeId.
Imports FENVELIN

<ElneLia()> _
Public Class CSAASCustomerType
    Inherits CDataEntity

	Public Sub New()
		MyBase.New("saas_customer_type", "id", "ID", New CSAASDB("").ConnectionString, True)
    End Sub

    ''' <summary>
    ''' Declared without As, so Name is an Object and accepts any value; it is mapped to the name
    ''' column.
    ''' </summary>
    Public Property Name()
        Get
            Return mstrName
        End Get
        Set(ByVal Value)
            mstrName = Value
        End Set
    End Property
    Private mstrName As String


	Protected Overrides Sub SetFieldPropertyMappings()
		AddFieldPropertyMap("name", "Name")
	End Sub


    Public Overrides Function GetNewInstance() As Object
        Return New CSAASCustomerType
    End Function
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
