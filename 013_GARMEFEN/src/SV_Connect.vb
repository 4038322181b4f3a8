' Defines several CDataEntity subclasses, each bound to one table in its constructor and described
' to the base class by a column-to-property map. They cover a country's site currency,
' country-to-currency-master links, currency master codes and symbols, per-country currency
' wording, a payment gateway handler named for a currency master, and connection error groups,
' group items and custom errors keyed by ADO, native and SQLSTATE codes. The currency classes are
' linked only through ID properties, with two exceptions. CSAASCountryCurrency loads its CCountry
' and CSAASCurrencyMaster on first read, and CSAASCountrySiteCurrency's constructor asks
' CSAASCurrency for a minimum ID. No class here keeps child objects.
Imports System.xml
Imports FENVELIN.CData

''' <summary>
''' Holds one saas_country_sitecurrency row: a country ID, a currency master ID, and a currency ID
''' that is filled in automatically when it is zero.
''' </summary>
<FENVELIN.ElneLia()> _
Public Class CSAASCountrySiteCurrency
	Inherits FENVELIN.CDataEntity

#Region " Property Exposers "


#End Region

#Region " Public Properties "

	Private mlngFKCountryID As Long
	Public Property FKCountryID() As Long
		Get
			FKCountryID = mlngFKCountryID
		End Get
		Set(ByVal Value As Long)
			mlngFKCountryID = Value
		End Set
	End Property

	Private mlngFKCurrencyID As Long
	Public Property FKCurrencyID() As Long
		Get
			FKCurrencyID = mlngFKCurrencyID
		End Get
		Set(ByVal Value As Long)
			mlngFKCurrencyID = Value
		End Set
	End Property

	''' <summary>
	''' Backing value for Dummy_CurrencyID. A value of 0 means not yet known and is replaced on the
	''' next read.
	''' </summary>
	Private mlngFKDummyCurrencyID As Long
	Public Property Dummy_CurrencyID() As Long
		Get
			' Lazy fill: a zero value is swapped for the result of CSAASCurrency.GetMinID() and
			' kept, so later reads return it without another query. For example, a new object
			' reads 0, calls GetMinID once and stores the result. If a caller later sets 0, the
			' next read runs the lookup again.
			If mlngFKDummyCurrencyID = 0 Then
				Dim currency As New CSAASCurrency()
				mlngFKDummyCurrencyID = currency.GetMinID()

			End If
			Return mlngFKDummyCurrencyID
		End Get
		Set(ByVal Value As Long)
			mlngFKDummyCurrencyID = Value
		End Set
	End Property

#End Region

#Region " Base Implementation Override Methods "


	Public Sub New()
		MyBase.New("saas_country_sitecurrency", "id", "ID", New CSAASDB("").ConnectionString, True)
		' Reading the property here forces the lookup during construction. Every new object,
		' including those made by GetNewInstance, therefore queries CSAASCurrency and starts with
		' a currency ID instead of 0.
		Dim tmp As Long = Me.Dummy_CurrencyID
	End Sub
	''' <summary>
	''' The fk_currencymaster_id column feeds FKCurrencyID, and fk_currency_id feeds
	''' Dummy_CurrencyID, so the property names do not follow the column names.
	''' </summary>
	Protected Overrides Sub SetFieldPropertyMappings()
		AddFieldPropertyMap("fk_country_id", "FKCountryID", SQLFormatEnum.SQLNumber)
		AddFieldPropertyMap("fk_currencymaster_id", "FKCurrencyID", SQLFormatEnum.SQLNumber)
		AddFieldPropertyMap("fk_currency_id", "Dummy_CurrencyID", SQLFormatEnum.SQLNumber)

	End Sub

	Public Overrides Function GetNewInstance() As Object
		Return New CSAASCountrySiteCurrency()
	End Function
	''' <summary>
	''' Stores the given relation in the base MasterRelation and returns Nothing.
	''' </summary>
	Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object

		Me.MasterRelation = masterRelation
		Return Nothing
	End Function
	Protected Overrides Sub SetForeignObjectExposers()
	End Sub

	Protected Overrides Sub SetChildObjectExposers()
	End Sub

	''' <summary>
	''' Keeps no children, so the argument is ignored.
	''' </summary>
	Public Overrides Sub AddChild(ByVal obj As Object)
	End Sub
#End Region

#Region " Relationship Method Overrides "


#End Region

#Region " Extra Methods "
#End Region

End Class

''' <summary>
''' Links a country to a currency master through two IDs that callers can read but not set; the
''' linked records are loaded only when first asked for.
''' </summary>
<FENVELIN.ElneLia()> _
Public Class CSAASCountryCurrency
	Inherits FENVELIN.CDataEntity

#Region " Property Exposers "


#End Region

#Region " Public Properties "

	Private mlngFKCountryID As Long
	Public Sub New()
		MyBase.New("saas_country_currency", "id", "ID", New CSAASDB("").ConnectionString, True)
	End Sub

	''' <summary>
	''' Callers can only read this value. It changes only through _setreadonlyprop_FKCountryID,
	''' called from this class or a subclass.
	''' </summary>
	Public ReadOnly Property FKCountryID() As Long
		Get
			Return mlngFKCountryID
		End Get
	End Property

	''' <summary>
	''' Cache for the Country property, which stays Nothing until the first read.
	''' </summary>
	Private moCountry As CCountry
	Public ReadOnly Property Country() As CCountry
		Get
			' The first read builds a CCountry and loads it with GetByID for the current country
			' ID, then keeps it. If FKCountryID changes afterwards, Country still returns the
			' earlier record. If the ID is still 0, GetByID is called with 0.
			If moCountry Is Nothing Then
				moCountry = New CCountry()
				moCountry.GetByID(mlngFKCountryID)
			End If
			Return moCountry
		End Get
	End Property
	''' <summary>
	''' Protected setter for the read-only FKCountryID; it does not clear the cached Country.
	''' </summary>
	Protected Sub _setreadonlyprop_FKCountryID(ByVal countryID As Long)
		mlngFKCountryID = countryID
	End Sub

	Private mlngFKCurrencyMasterID As Long
	Public ReadOnly Property FKCurrencyMasterID() As Long
		Get
			Return mlngFKCurrencyMasterID
		End Get
	End Property

	''' <summary>
	''' Uses the same lazy pattern as Country, keyed on FKCurrencyMasterID. The cached object is
	''' likewise not refreshed when the ID changes.
	''' </summary>
	Private moCurrency As CSAASCurrencyMaster
	Public ReadOnly Property Currency() As CSAASCurrencyMaster
		Get
			If moCurrency Is Nothing Then
				moCurrency = New CSAASCurrencyMaster()
				moCurrency.GetByID(mlngFKCurrencyMasterID)
			End If
			Return moCurrency
		End Get
	End Property
	Protected Sub _setreadonlyprop_FKCurrencyMasterID(ByVal currencyMasterID As Long)
		mlngFKCurrencyMasterID = currencyMasterID
	End Sub

#End Region

#Region " Base Implementation Override Methods "

	Public Overrides Sub AddChild(ByVal obj As Object)
	End Sub

	Public Overrides Function GetNewInstance() As Object
		Return New CSAASCountryCurrency()
	End Function

	Protected Overrides Sub SetChildObjectExposers()
	End Sub

	''' <summary>
	''' Neither mapped property has a public setter; their values change only through the protected
	''' _setreadonlyprop_ methods.
	''' </summary>
	Protected Overrides Sub SetFieldPropertyMappings()
		AddFieldPropertyMap("fk_country_id", "FKCountryID", SQLFormatEnum.SQLNumber)
		AddFieldPropertyMap("fk_currencymaster_id", "FKCurrencyMasterID", SQLFormatEnum.SQLNumber)
	End Sub

	Protected Overrides Sub SetForeignObjectExposers()
	End Sub

	Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
		Me.MasterRelation = masterRelation
		Return Nothing
	End Function
#End Region

#Region " Relationship Method Overrides "

#End Region

#Region " Extra Methods "

#End Region

End Class

''' <summary>
''' Holds a currency master row with a code, a symbol and a description, all of them read-only to
''' callers.
''' </summary>
<FENVELIN.ElneLia()> _
Public Class CSAASCurrencyMaster
	Inherits FENVELIN.CDataEntity

#Region " Property Exposers "


#End Region

#Region " Public Properties "

	Public Sub New()
		MyBase.New("saas_currencymaster", "id", "ID", New CSAASDB("").ConnectionString, True)
	End Sub

	''' <summary>
	''' These protected setters are the only way to change Code, Symbol and Description, and each
	''' stores the value exactly as given.
	''' </summary>
	Protected Sub _setreadonlyprop_Code(ByVal code As String)
		mstrCode = code
	End Sub
	Private mstrCode As String
	Public ReadOnly Property Code() As String
		Get
			Return mstrCode
		End Get
	End Property

	Protected Sub _setreadonlyprop_Symbol(ByVal symbol As String)
		mstrSymbol = symbol
	End Sub
	Private mstrSymbol As String
	Public ReadOnly Property Symbol() As String
		Get
			Return mstrSymbol
		End Get
	End Property

	Protected Sub _setreadonlyprop_Description(ByVal description As String)
		mstrDescription = description
	End Sub
	Private mstrDescription As String
	Public ReadOnly Property Description() As String
		Get
			Return mstrDescription
		End Get
	End Property
#End Region

#Region " Base Implementation Override Methods "

	Public Overrides Sub AddChild(ByVal obj As Object)
	End Sub

	Public Overrides Function GetNewInstance() As Object
		Return New CSAASCurrencyMaster()
	End Function

	Protected Overrides Sub SetChildObjectExposers()
	End Sub

	''' <summary>
	''' All three columns are mapped as strings to the read-only properties above.
	''' </summary>
	Protected Overrides Sub SetFieldPropertyMappings()
		AddFieldPropertyMap("code", "Code", SQLFormatEnum.SQLString)
		AddFieldPropertyMap("symbol", "Symbol", SQLFormatEnum.SQLString)
		AddFieldPropertyMap("description", "Description", SQLFormatEnum.SQLString)
	End Sub

	Protected Overrides Sub SetForeignObjectExposers()
	End Sub

	Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
		Me.MasterRelation = masterRelation
		Return Nothing
	End Function

#End Region

#Region " Relationship Method Overrides "

#End Region

#Region " Extra Methods "

#End Region

End Class

''' <summary>
''' Holds per-country currency wording: official names and singular and plural descriptions, each in
''' a local and an international form, plus where each description is shown.
''' </summary>
<FENVELIN.ElneLia()> _
Public Class CSAASCurrency
       Inherits FENVELIN.CDataEntity

#Region " Property Exposers "


#End Region

#Region " Public Properties "

       Private mlngFkCountryID As Long
       Public Property FkCountryID() As Long
           Get
               Return mlngFkCountryID
           End Get
           Set(ByVal Value As Long)
               mlngFkCountryID = Value
           End Set
       End Property

	Private mstrLocalOfficialDescription As String
	Public Property LocalOfficialDescription() As String
		Get
			LocalOfficialDescription = mstrLocalOfficialDescription
		End Get
		Set(ByVal Value As String)
			mstrLocalOfficialDescription = Value
		End Set
	End Property

	Private mstrInternationalOfficialDescription As String
	Public Property InternationalOfficialDescription() As String
		Get
			InternationalOfficialDescription = mstrInternationalOfficialDescription
		End Get
		Set(ByVal Value As String)
			mstrInternationalOfficialDescription = Value
		End Set
	End Property

	''' <summary>
	''' A plain string with no check that limits it to particular letters. SetFieldPropertyMappings
	''' fills it from the localdesc_display_R_or_L column.
	''' </summary>
	Private mstrLocalDisplayPostionRorL As String
	Public Property LocalDisplayPostionRorL() As String
		Get
			LocalDisplayPostionRorL = mstrLocalDisplayPostionRorL
		End Get
		Set(ByVal Value As String)
			mstrLocalDisplayPostionRorL = Value
		End Set
	End Property

	Private mstrInternationalDisplayPostionRorL As String
	Public Property InternationalDisplayPostionRorL() As String
		Get
			InternationalDisplayPostionRorL = mstrInternationalDisplayPostionRorL
		End Get
		Set(ByVal Value As String)
			mstrInternationalDisplayPostionRorL = Value
		End Set
	End Property

	Private mstrLocalDescriptionSingle As String
	Public Property LocalDescriptionSingle() As String
		Get
			LocalDescriptionSingle = mstrLocalDescriptionSingle
		End Get
		Set(ByVal Value As String)
			mstrLocalDescriptionSingle = Value
		End Set
	End Property

	Private mstrLocalDescriptionPlural As String
	Public Property LocalDescriptionPlural() As String
		Get
			LocalDescriptionPlural = mstrLocalDescriptionPlural
		End Get
		Set(ByVal Value As String)
			mstrLocalDescriptionPlural = Value
		End Set
	End Property

	Private mstrInternationalDescriptionSingle As String
	Public Property InternationalDescriptionSingle() As String
		Get
			InternationalDescriptionSingle = mstrInternationalDescriptionSingle
		End Get
		Set(ByVal Value As String)
			mstrInternationalDescriptionSingle = Value
		End Set
	End Property

	Private mstrInternationalDescriptionPlural As String
	Public Property InternationalDescriptionPlural() As String
		Get
			InternationalDescriptionPlural = mstrInternationalDescriptionPlural
		End Get
		Set(ByVal Value As String)
			mstrInternationalDescriptionPlural = Value
		End Set
	End Property

#End Region

#Region " Base Implementation Override Methods "


	''' <summary>
	''' Bound to the saas_currency table, using the same base arguments as the other classes in this
	''' file.
	''' </summary>
	Public Sub New()
		MyBase.New("saas_currency", "id", "ID", New CSAASDB("").ConnectionString, True)
	End Sub
	Public Overrides Function GetNewInstance() As Object
		Return New CSAASCurrency()
	End Function
	Protected Overrides Sub SetFieldPropertyMappings()
           AddFieldPropertyMap("fk_country_id", "FkCountryID", SQLFormatEnum.SQLNumber)
		AddFieldPropertyMap("local_official_desc", "LocalOfficialDescription", SQLFormatEnum.SQLString)
		AddFieldPropertyMap("international_official_desc", "InternationalOfficialDescription", SQLFormatEnum.SQLString)
		' These two columns keep their mixed-case names exactly as written here.
		AddFieldPropertyMap("localdesc_display_R_or_L", "LocalDisplayPostionRorL", SQLFormatEnum.SQLString)
		AddFieldPropertyMap("intdesc_display_R_or_L", "InternationalDisplayPostionRorL", SQLFormatEnum.SQLString)
		AddFieldPropertyMap("local_desc_single", "LocalDescriptionSingle", SQLFormatEnum.SQLString)
		AddFieldPropertyMap("local_desc_plural", "LocalDescriptionPlural", SQLFormatEnum.SQLString)
		AddFieldPropertyMap("international_desc_single", "InternationalDescriptionSingle", SQLFormatEnum.SQLString)
		AddFieldPropertyMap("international_desc_plural", "InternationalDescriptionPlural", SQLFormatEnum.SQLString)
	End Sub

	Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
		Me.MasterRelation = masterRelation
		Return Nothing
	End Function
	Protected Overrides Sub SetForeignObjectExposers()
	End Sub

	Protected Overrides Sub SetChildObjectExposers()
	End Sub

	Public Overrides Sub AddChild(ByVal obj As Object)
	End Sub
#End Region

#Region " Relationship Method Overrides "


#End Region

#Region " Extra Methods "
#End Region

End Class

''' <summary>
''' Names a DLL and a class for a currency master as plain strings; nothing here loads them or
''' checks that they exist.
''' </summary>
<FENVELIN.ElneLia()> _
Public Class CSAASCurrencyPmtGwyHandler
	Inherits FENVELIN.CDataEntity

#Region " Property Exposers "


#End Region

#Region " Public Properties "

	Private mlngCurrencyMasterID As Long
	Public Property FKCurrencyMasterID() As Long
		Get
			FKCurrencyMasterID = mlngCurrencyMasterID
		End Get
		Set(ByVal Value As Long)
			mlngCurrencyMasterID = Value
		End Set
	End Property

	Private mstrDLLName As String
	Public Property DLLName() As String
		Get
			DLLName = mstrDLLName
		End Get
		Set(ByVal Value As String)
			mstrDLLName = Value
		End Set
	End Property

	Private mstrClassName As String
	''' <summary>
	''' The public name is PmtGwyClassName, while its backing field and column are mstrClassName and
	''' classname.
	''' </summary>
	Public Property PmtGwyClassName() As String
		Get
			PmtGwyClassName = mstrClassName
		End Get
		Set(ByVal Value As String)
			mstrClassName = Value
		End Set
	End Property

#End Region

#Region " Base Implementation Override Methods "

	Public Overrides Sub AddChild(ByVal obj As Object)
	End Sub
	Public Overrides Function GetNewInstance() As Object
		Return New CSAASCurrencyPmtGwyHandler()
	End Function
	Protected Overrides Sub SetChildObjectExposers()
	End Sub
	Protected Overrides Sub SetFieldPropertyMappings()
		AddFieldPropertyMap("fk_currencymaster_id", "FKCurrencyMasterID", SQLFormatEnum.SQLNumber)
		AddFieldPropertyMap("dllname", "DLLName", SQLFormatEnum.SQLString)
		AddFieldPropertyMap("classname", "PmtGwyClassName", SQLFormatEnum.SQLString)
	End Sub
	Protected Overrides Sub SetForeignObjectExposers()
	End Sub
	''' <summary>
	''' The body is empty, so this returns Nothing and, unlike the currency classes above it, does
	''' not set MasterRelation.
	''' </summary>
	Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
	End Function

#End Region

#Region " Relationship Method Overrides "

#End Region

#Region " Extra Methods "

#End Region

	Public Sub New()
		MyBase.New("saas_currency_pmtgwyhandler", "id", "ID", New CSAASDB("").ConnectionString, True)
	End Sub
End Class

''' <summary>
''' Groups custom error descriptions under one connection info ID.
''' CSAASConnectionCustomErrorGroupItem refers back to a group through the fk_errorgroup_id column.
''' </summary>
Public Class CSAASConnectionCustomErrorGroup
	Inherits FENVELIN.CDataEntity

#Region " Property Exposers "

#End Region

#Region " Public Properties "

	Private mlngFKConnectionInfoID As Long
	Public Property FKConnectionInfoID() As Long
		Get
			Return mlngFKConnectionInfoID
		End Get
		Set(ByVal value As Long)
			mlngFKConnectionInfoID = value
		End Set
	End Property
	Private mstrCustomDescription As String
	Public Property CustomDescription() As String
		Get
			Return mstrCustomDescription
		End Get
		Set(ByVal value As String)
			mstrCustomDescription = value
		End Set
	End Property

#End Region

#Region " Base Implementation Override Methods "

	''' <summary>
	''' Bound to saas_connection_info_customerrorgroup, and builds a new CSAASDB for its connection
	''' string on each construction.
	''' </summary>
	Public Sub New()
		MyBase.New("saas_connection_info_customerrorgroup", "id", "ID", New CSAASDB("").ConnectionString, True)
	End Sub

	Public Overrides Sub AddChild(ByVal obj As Object)
	End Sub

	Public Overrides Function GetNewInstance() As Object
		Return New CSAASConnectionCustomErrorGroup()
	End Function

	Protected Overrides Sub SetChildObjectExposers()
	End Sub

	Protected Overrides Sub SetFieldPropertyMappings()
		AddFieldPropertyMap("fk_connection_info_id", "FKConnectionInfoID", SQLFormatEnum.SQLNumber)
		AddFieldPropertyMap("custom_description", "CustomDescription", SQLFormatEnum.SQLString)
	End Sub

	Protected Overrides Sub SetForeignObjectExposers()
	End Sub

	''' <summary>
	''' Empty body, so the relation is not kept and Nothing is returned.
	''' </summary>
	Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
	End Function

#End Region

#Region " Relationship Method Overrides "

#End Region

#Region " Extra Methods "

#End Region

End Class

Public Class CSAASConnectionCustomErrorGroupItem
	Inherits FENVELIN.CDataEntity

#Region " Property Exposers "

#End Region

#Region " Public Properties "

	''' <summary>
	''' ID of the owning CSAASConnectionCustomErrorGroup.
	''' </summary>
	Private mlngFKConnectionCustomErrorGroupID As Long
	Public Property FKConnectionCustomErrorGroupID() As Long
		Get
			Return mlngFKConnectionCustomErrorGroupID
		End Get
		Set(ByVal value As Long)
			mlngFKConnectionCustomErrorGroupID = value
		End Set
	End Property
	''' <summary>
	''' Nullable, so a row without an ADO error number holds Nothing rather than 0.
	''' </summary>
	Private mlngADOErrNum As System.Nullable(Of Long)
	Public Property ADOErrNumber() As System.Nullable(Of Long)
		Get
			Return mlngADOErrNum
		End Get
		Set(ByVal value As System.Nullable(Of Long))
			mlngADOErrNum = value
		End Set
	End Property
	''' <summary>
	''' Nullable for the same reason, so a missing native number stays distinct from a real 0.
	''' </summary>
	Private mlngNativeErrNum As System.Nullable(Of Long)
	Public Property NativeErrNumber() As System.Nullable(Of Long)
		Get
			Return mlngNativeErrNum
		End Get
		Set(ByVal value As System.Nullable(Of Long))
			mlngNativeErrNum = value
		End Set
	End Property
	Private mstrSQLStateCode As String
	Public Property SQLStateCode() As String
		Get
			Return mstrSQLStateCode
		End Get
		Set(ByVal value As String)
			mstrSQLStateCode = value
		End Set
	End Property
	Private mstrCustomDescription As String
	Public Property CustomDescription() As String
		Get
			Return mstrCustomDescription
		End Get
		Set(ByVal value As String)
			mstrCustomDescription = value
		End Set
	End Property

#End Region

#Region " Base Implementation Override Methods "

	Public Sub New()
		MyBase.New("saas_connection_info_customerrorgroupitems", "id", "ID", New CSAASDB("").ConnectionString, True)
	End Sub

	Public Overrides Sub AddChild(ByVal obj As Object)
	End Sub

	Public Overrides Function GetNewInstance() As Object
		Return New CSAASConnectionCustomErrorGroupItem()
	End Function

	Protected Overrides Sub SetChildObjectExposers()
	End Sub

	Protected Overrides Sub SetFieldPropertyMappings()
		' The group key column is fk_errorgroup_id, which does not follow the property name.
		AddFieldPropertyMap("fk_errorgroup_id", "FKConnectionCustomErrorGroupID", SQLFormatEnum.SQLNumber)
		AddFieldPropertyMap("ado_err_num", "ADOErrNumber", SQLFormatEnum.SQLNumber)
		AddFieldPropertyMap("native_err_num", "NativeErrNumber", SQLFormatEnum.SQLNumber)
		AddFieldPropertyMap("sqlstate_code", "SQLStateCode", SQLFormatEnum.SQLString)
		AddFieldPropertyMap("custom_description", "CustomDescription", SQLFormatEnum.SQLString)
	End Sub

	Protected Overrides Sub SetForeignObjectExposers()
	End Sub

	Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
	End Function

#End Region

#Region " Relationship Method Overrides "

#End Region

#Region " Extra Methods "

#End Region

End Class

''' <summary>
''' Has the same error fields as a group item but is keyed directly to a connection info ID rather
''' than to a group.
''' </summary>
Public Class CSAASConnectionCustomErrors
	Inherits FENVELIN.CDataEntity

#Region " Property Exposers "

#End Region

#Region " Public Properties "

	Private mlngFKConnectionInfoID As Long
	Public Property FKConnectionInfoID() As Long
		Get
			Return mlngFKConnectionInfoID
		End Get
		Set(ByVal value As Long)
			mlngFKConnectionInfoID = value
		End Set
	End Property
	''' <summary>
	''' Nullable so that an absent ADO error number stays Nothing instead of becoming 0.
	''' </summary>
	Private mlngADOErrNum As System.Nullable(Of Long)
	Public Property ADOErrNumber() As System.Nullable(Of Long)
		Get
			Return mlngADOErrNum
		End Get
		Set(ByVal value As System.Nullable(Of Long))
			mlngADOErrNum = value
		End Set
	End Property
	Private mlngNativeErrNum As System.Nullable(Of Long)
	Public Property NativeErrNumber() As System.Nullable(Of Long)
		Get
			Return mlngNativeErrNum
		End Get
		Set(ByVal value As System.Nullable(Of Long))
			mlngNativeErrNum = value
		End Set
	End Property
	Private mstrSQLStateCode As String
	Public Property SQLStateCode() As String
		Get
			Return mstrSQLStateCode
		End Get
		Set(ByVal value As String)
			mstrSQLStateCode = value
		End Set
	End Property
	Private mstrCustomDescription As String
	Public Property CustomDescription() As String
		Get
			Return mstrCustomDescription
		End Get
		Set(ByVal value As String)
			mstrCustomDescription = value
		End Set
	End Property

#End Region

#Region " Base Implementation Override Methods "

	Public Sub New()
           MyBase.New("saas_connection_info_customerrors", "id", "ID", New CSAASDB("").ConnectionString, True)
	End Sub

	Public Overrides Sub AddChild(ByVal obj As Object)
	End Sub

	Public Overrides Function GetNewInstance() As Object
		Return New CSAASConnectionCustomErrors()
	End Function

	Protected Overrides Sub SetChildObjectExposers()
	End Sub

	''' <summary>
	''' Same error columns and formats as the group item, except the key column is
	''' fk_connection_info_id.
	''' </summary>
	Protected Overrides Sub SetFieldPropertyMappings()
		AddFieldPropertyMap("fk_connection_info_id", "FKConnectionInfoID", SQLFormatEnum.SQLNumber)
		AddFieldPropertyMap("ado_err_num", "ADOErrNumber", SQLFormatEnum.SQLNumber)
		AddFieldPropertyMap("native_err_num", "NativeErrNumber", SQLFormatEnum.SQLNumber)
		AddFieldPropertyMap("sqlstate_code", "SQLStateCode", SQLFormatEnum.SQLString)
		AddFieldPropertyMap("custom_description", "CustomDescription", SQLFormatEnum.SQLString)
	End Sub

	Protected Overrides Sub SetForeignObjectExposers()
	End Sub

	''' <summary>
	''' Empty body, so this returns Nothing and ignores the relation passed in.
	''' </summary>
	Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
	End Function

#End Region

#Region " Relationship Method Overrides "

#End Region

#Region " Extra Methods "

#End Region

End Class
