' Maps saas_customer_accesor rows, each linking one customer to one accessor with an active value
' and a stamp. Both keys are checked against their tables when assigned, using this entity's own
' connection string. SetMasterRelationShip chooses which key ties the row to a master.
Imports FENVELIN

<ElneLia()> _
Public Class CSAASCustomerAccessor
    Inherits CDataEntity


	Public Sub New(Optional ByVal ConnectionString As String = "")
		MyBase.New("saas_customer_accesor", "id", "ID", New CSAASDB(ConnectionString).ConnectionString, True)
	End Sub

	Private mlngFkCustomerId As Long
	Private mlngFkAccesorId As Long
	Private mobjAccessor As CSAASAccessor
	Private mlngBActive As Long
	Private mdtStamp As Date

	Public Property FkCustomerId() As Long
		Get
			Return mlngFkCustomerId
		End Get
		Set(ByVal Value As Long)
			' A missing customer throws and leaves the key unchanged; unlike the accessor key, the
			' loaded customer is not kept.
			Dim LookupObject As New CSAASCustomer(ConnectionString)
			If LookupObject.GetByID(Value) = True Then
				mlngFkCustomerId = Value
			Else
				Throw New Exception("Invalid CSAASCustomer ID: " & Value)
			End If
		End Set
	End Property
	Public Property FkAccesorId() As Long
		Get
			Return mlngFkAccesorId
		End Get
		Set(ByVal Value As Long)
            Dim oLookup As CSAASAccessor
			' Built with this entity's ConnectionString, so the check reads the same database; a
			' found accessor is cached for Accessor.
			oLookup = New CSAASAccessor(ConnectionString)
			If oLookup.GetByID(Value) = True Then
				mlngFkAccesorId = Value
				mobjAccessor = oLookup
			Else
				Throw New Exception("Invalid CSAASAccesor ID: " & Value)
			End If
		End Set
	End Property
	Public ReadOnly Property Accessor() As CSAASAccessor
		Get
			Return mobjAccessor
		End Get
	End Property

	''' <summary>
	''' Stored as a Long and written as a bare number; the code puts no range on it.
	''' </summary>
	Public Property BActive() As Long
		Get
			Return mlngBActive
		End Get
		Set(ByVal Value As Long)
			mlngBActive = Value
		End Set
	End Property

	<ALRefreshDataEntityPropertyAfterInsert()> ReadOnly Property DateStamp() As Date
		Get
			Return mdtStamp
		End Get
	End Property
	Protected Sub _setreadonlyprop_DateStamp(ByVal dateStamp As System.DateTime)
		mdtStamp = dateStamp
	End Sub
	Public Overrides Function GetNewInstance() As Object
		Return New CSAASCustomerAccessor(ConnectionString)
	End Function

	Protected Overrides Sub SetFieldPropertyMappings()
		AddFieldPropertyMap("fk_customer_id", "FkCustomerId", CData.SQLFormatEnum.eNumber_WithoutSingleQuotes)
		AddFieldPropertyMap("fk_accesor_id", "FkAccesorId", CData.SQLFormatEnum.eNumber_WithoutSingleQuotes)
		AddFieldPropertyMap("b_active", "BActive", CData.SQLFormatEnum.eNumber_WithoutSingleQuotes)
		AddFieldPropertyMap("dt_stamp", "DateStamp", CData.SQLFormatEnum.eDate)
	End Sub

	''' <summary>
	''' A CSAASCustomer master makes fk_customer_id and FkCustomerId the key pair, and a
	''' CSAASAccessor master makes it fk_accesor_id and FkAccesorId. Any other master keeps the
	''' previous pair.
	''' </summary>
	Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
		Me.MasterRelation = masterRelation
		If TypeOf masterRelation Is CSAASCustomer Then
			ForeignKey = "fk_customer_id"
			ForeignKeyProperty = "FkCustomerId"
		End If
		If TypeOf masterRelation Is CSAASAccessor Then
			ForeignKey = "fk_accesor_id"
			ForeignKeyProperty = "FkAccesorId"
		End If
	End Function

	Protected Overrides Sub SetForeignObjectExposers()
	End Sub

	Protected Overrides Sub SetChildObjectExposers()
	End Sub

	''' <summary>
	''' This entity has no children, so every call throws.
	''' </summary>
	Public Overrides Sub AddChild(ByVal obj As Object)
		Throw New Exception("Can't add this type of object " & obj.ToString)
	End Sub
End Class
