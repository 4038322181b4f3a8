' Maps saas_customer_address rows to an address entity owned by a customer. The address type and
' country keys are validated on assignment by loading the referenced row and keeping it for
' Addresstype and Country. The customer key is set without a check and is tied to the master by
' SetMasterRelationShip when CSAASCustomer.AddChild adopts the address.
Imports FENVELIN

<ElneLia()> _
Public Class CSAASCustomerAddress
    Inherits CDataEntity

	''' <summary>
	''' Always uses the connection CSAASDB builds from an empty string, and GetNewInstance does too.
	''' </summary>
	Public Sub New()
		MyBase.New("saas_customer_address", "id", "ID", New CSAASDB("").ConnectionString, True)
	End Sub

    Private mlngId As Long
    Private mlngFkCustomerId As Long
    Private mobjCustomer As CSAASCustomer

    Private mlngFkAddressTypeId As Long
	Private mobjAddresstype As CSAASAddresstype
    Private mstrAddressLine1 As String
    Private mstrAddressLine2 As String
    Private mstrCity As String
    Private mstrProvince As String
    Private mlngFkCountryId As Long
	Private mobjCountry As CCountry
    Private mstrPostalcode As String


	''' <summary>
	''' No lookup happens here: the value is taken as given, and CSAASCustomer.BillingAddress
	''' filters on it.
	''' </summary>
	Public Property FkCustomerId() As Long
		Get
			Return mlngFkCustomerId
		End Get
		Set(ByVal Value As Long)
			mlngFkCustomerId = Value
		End Set
	End Property


	Public Property FkAddressTypeId() As Long
		Get
			Return mlngFkAddressTypeId
		End Get
		Set(ByVal Value As Long)
			' An id with no saas_addresstype row throws, leaving the old id and Addresstype in
			' place.
			Dim oLookup As New CSAASAddresstype
			If oLookup.GetByID(Value) = True Then
				mlngFkAddressTypeId = Value
				mobjAddresstype = oLookup
			Else
				Throw New Exception("Invalid CSAASAddresstype ID: " & Value)
			End If
		End Set
	End Property
	Public ReadOnly Property Addresstype() As CSAASAddresstype
		Get
			Return mobjAddresstype
		End Get
	End Property

	Public Property AddressLine1() As String
		Get
			Return mstrAddressLine1
		End Get
		Set(ByVal Value As String)
			mstrAddressLine1 = Value
		End Set
	End Property

	Public Property AddressLine2() As String
		Get
			Return mstrAddressLine2
		End Get
		Set(ByVal Value As String)
			mstrAddressLine2 = Value
		End Set
	End Property

	Public Property City() As String
		Get
			Return mstrCity
		End Get
		Set(ByVal Value As String)
			mstrCity = Value
		End Set
	End Property

	Public Property Province() As String
		Get
			Return mstrProvince
		End Get
		Set(ByVal Value As String)
			mstrProvince = Value
		End Set
	End Property


	Public Property FkCountryId() As Long
		Get
			Return mlngFkCountryId
		End Get
		Set(ByVal Value As Long)
			' Same validation against the country table; Country is filled only by a successful
			' assignment.
			Dim oLookup As New CCountry
			If oLookup.GetByID(Value) = True Then
				mlngFkCountryId = Value
				mobjCountry = oLookup
			Else
				Throw New Exception("Invalid CCountry ID: " & Value)
			End If
		End Set
	End Property
	Public ReadOnly Property Country() As CCountry
		Get
			Return mobjCountry
		End Get
	End Property

	Public Property Postalcode() As String
		Get
			Return mstrPostalcode
		End Get
		Set(ByVal Value As String)
			mstrPostalcode = Value
		End Set
	End Property


    Public Overrides Function GetNewInstance() As Object
        Return New CSAASCustomerAddress
    End Function

	Protected Overrides Sub SetFieldPropertyMappings()
		AddFieldPropertyMap("fk_customer_id", "FkCustomerId", CData.SQLFormatEnum.eNumber_WithoutSingleQuotes)
		AddFieldPropertyMap("fk_address_type_id", "FkAddressTypeId", CData.SQLFormatEnum.eNumber_WithoutSingleQuotes)
		AddFieldPropertyMap("address_line1", "AddressLine1")
		AddFieldPropertyMap("address_line2", "AddressLine2")
		AddFieldPropertyMap("city", "City")
		AddFieldPropertyMap("province", "Province")
		AddFieldPropertyMap("fk_country_id", "FkCountryId", CData.SQLFormatEnum.eNumber_WithoutSingleQuotes)
		AddFieldPropertyMap("postalcode", "Postalcode")
	End Sub

	''' <summary>
	''' Whatever the master is, the foreign key becomes fk_customer_id with FkCustomerId as its
	''' property; the master's type is not checked.
	''' </summary>
	Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
		Me.MasterRelation = masterRelation
		ForeignKey = "fk_customer_id"
		ForeignKeyProperty = "FkCustomerId"
	End Function

	''' <summary>
	''' Both keys are edited as lookup dropdowns, each paired with the object property its setter
	''' fills.
	''' </summary>
	Protected Overrides Sub SetForeignObjectExposers()
		AddForeignObjectExposer("FkAddressTypeId", "Addresstype", GUIEditMethodEnum.eLookupDropdown, New CSAASAddresstype())
		AddForeignObjectExposer("FkCountryId", "Country", GUIEditMethodEnum.eLookupDropdown, New CCountry())
	End Sub

	Protected Overrides Sub SetChildObjectExposers()
	End Sub

	''' <summary>
	''' Addresses take no children; the call does nothing.
	''' </summary>
	Public Overrides Sub AddChild(ByVal obj As Object)

	End Sub

End Class
