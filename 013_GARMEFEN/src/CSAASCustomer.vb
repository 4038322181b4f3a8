' Maps a saas_customer row to a customer entity whose properties the CDataEntity base fills and
' saves through the column maps in SetFieldPropertyMappings. The type, language and country keys
' are checked on assignment by loading the referenced row, which is then kept for the matching
' read-only object property. Addresses are children: AddChild links each one back to this customer
' and stores it both in the local list and in the inherited children list. BillingAddress queries
' the address table afresh rather than reading that list. GetNewInstance passes the connection
' string on, so new instances use the same database.
Imports FENVELIN

<ElneLia()> _
Public Class CSAASCustomer
    Inherits CDataEntity

	''' <summary>
	''' The optional connection string is handed to CSAASDB, and the connection string it produces
	''' is what the base entity uses, the empty default included.
	''' </summary>
	Public Sub New(Optional ByVal ConnectionString As String = "")
        MyBase.New("saas_customer", "id", "ID", (New CSAASDB(ConnectionString)).ConnectionString, True)
    End Sub


    Private mlngID As Long
    Private mstrFirstName As String
    Private mstrLastName As String
    Private mlngCustomerTypeID As Long
    Private mobjCustomerType As CSAASCustomerType
    Private mlngCustomerLanguageID As Long
    Private mobjCustomerLanguage As CLanguage
    Private mlngCustomerCountryID As Long
    Private mobjCustomerCountry As CCountry
    ''' <summary>
    ''' Filled only by AddChild; created with the object, so Addresses never returns Nothing.
    ''' </summary>
    Private mclnCustomerAddresses As New ArrayList
    Private mdtStamp As Date
	Private mstrTelNr As String
	Private mstrFaxNr As String
	Private mstrCellNr As String
	Private mstrEmailAddress As String
	Private mstrVatNr As String
	Private mblnActive As Boolean
	Private mblnCanSendMarketingInfo As Boolean
	Private mstrCountryCode_TelNr As String
	Private mstrAreaCode_TelNr As String
	Private mstrCountryCode_FaxNr As String
	Private mstrAreaCode_FaxNr As String
	Private mblnIsTrialCustomer As Boolean
	''' <summary>
	''' Nullable, so a customer who never activated a trial can hold no date instead of a default
	''' Date value.
	''' </summary>
	Private mdtDateTrialActivated As Nullable(Of Date)
	Private mstrTrialActivationCode As String
	Private mstrWhereHeardOfUs As String
	Private mstrWhereHeardOfUsFreeText As String
	Private mstrSecurityQuestion As String
	Private mstrSecurityQuestionAnswer As String


	Public Property CountryCode_TelNr() As String
		Get
			Return mstrCountryCode_TelNr
		End Get
		Set(ByVal Value As String)
			mstrCountryCode_TelNr = Value
		End Set
	End Property

	Public Property AreaCode_TelNr() As String
		Get
			Return mstrAreaCode_TelNr
		End Get
		Set(ByVal Value As String)
			mstrAreaCode_TelNr = Value
		End Set
	End Property

	Public Property TelNr() As String
		Get
			Return mstrTelNr
		End Get
		Set(ByVal Value As String)
			mstrTelNr = Value
		End Set
	End Property

	Public Property CountryCode_FaxNr() As String
		Get
			Return mstrCountryCode_FaxNr
		End Get
		Set(ByVal Value As String)
			mstrCountryCode_FaxNr = Value
		End Set
	End Property

	Public Property AreaCode_FaxNr() As String
		Get
			Return mstrAreaCode_FaxNr
		End Get
		Set(ByVal Value As String)
			mstrAreaCode_FaxNr = Value
		End Set
	End Property

	Public Property FaxNr() As String
		Get
			Return mstrFaxNr
		End Get
		Set(ByVal Value As String)
			mstrFaxNr = Value
		End Set
	End Property

	Public Property CellNr() As String
		Get
			Return mstrCellNr
		End Get
		Set(ByVal Value As String)
			mstrCellNr = Value
		End Set
	End Property

	Public Property EmailAddress() As String
		Get
			Return mstrEmailAddress
		End Get
		Set(ByVal Value As String)
			mstrEmailAddress = Value
		End Set
	End Property

	Public Property VatNr() As String
		Get
			Return mstrVatNr
		End Get
		Set(ByVal Value As String)
			mstrVatNr = Value
		End Set
	End Property

	Public Property Active() As Boolean
		Get
			Return mblnActive
		End Get
		Set(ByVal Value As Boolean)
			mblnActive = Value
		End Set
	End Property

	Public Property FirstName() As String
		Get
			Return mstrFirstName
		End Get
		Set(ByVal Value As String)
			mstrFirstName = Value
		End Set
	End Property

	Public Property LastName() As String
		Get
			Return mstrLastName
		End Get
		Set(ByVal Value As String)
			mstrLastName = Value
		End Set
	End Property

	Public Property CustomerTypeId() As Long
		Get
			Return mlngCustomerTypeID
		End Get
		Set(ByVal Value As Long)
			' Assigning validates by loading the type row. On success both the id and the loaded
			' object are kept; on failure the exception leaves the previous id and object
			' unchanged. The lookup uses its own default connection, not this customer's.
			Dim oLookup As New CSAASCustomerType
			If oLookup.GetByID(Value) = True Then
				mlngCustomerTypeID = Value
				mobjCustomerType = oLookup
			Else
				Throw New Exception("Invalid Customer Type ID : " & Value)
			End If
		End Set
	End Property
	''' <summary>
	''' Holds whatever the last accepted CustomerTypeId assignment loaded, and is Nothing until one
	''' has succeeded.
	''' </summary>
	Public ReadOnly Property CustomerType() As CSAASCustomerType
		Get
			Return mobjCustomerType
		End Get
	End Property

    Public Property CustomerLanguageId() As Long
        Get
            Return mlngCustomerLanguageID
        End Get
        Set(ByVal Value As Long)
            ' Same check as CustomerTypeId: a language id with no matching row throws and keeps
            ' the old value, while a found one also fills CustomerLanguage.
            Dim oLanguage As New CLanguage
            If oLanguage.GetByID(Value) = True Then
                mlngCustomerLanguageID = Value
                mobjCustomerLanguage = oLanguage
            Else
                Throw New Exception("Invalid Customer Language ID : " & Value)
            End If
        End Set
    End Property

    Public ReadOnly Property CustomerLanguage() As CLanguage
        Get
            Return mobjCustomerLanguage
        End Get
    End Property

    Public Property CustomerCountryId() As Long
        Get
            Return mlngCustomerCountryID
        End Get
        Set(ByVal Value As Long)
            ' Country ids are validated the same way, and CustomerCountry is filled only here.
            Dim oCountry As New CCountry
            If oCountry.GetByID(Value) = True Then
                mlngCustomerCountryID = Value
                mobjCustomerCountry = oCountry
            Else
                Throw New Exception("Invalid Customer Country ID : " & Value)
            End If
        End Set
    End Property

    Public ReadOnly Property CustomerCountry() As CCountry
        Get
            Return mobjCustomerCountry
        End Get
    End Property


    ''' <summary>
    ''' Returns the live list, so callers that add to it directly bypass AddChild and the master
    ''' link it sets.
    ''' </summary>
    Public ReadOnly Property Addresses() As ArrayList
        Get
            Return mclnCustomerAddresses
        End Get
    End Property
    ''' <summary>
    ''' Runs a new query on every read for addresses whose FkCustomerId is this ID and whose
    ''' FkAddressTypeId equals AddressTypeEnum.Billing (3). For customer 42 with one postal and one
    ''' billing row, the filter yields one match, which is returned. No match returns Nothing, and
    ''' two or more throws.
    ''' </summary>
    Public ReadOnly Property BillingAddress() As CSAASCustomerAddress
        Get
            Dim oBillingAdress As New CSAASCustomerAddress
            Dim oCustomerAddress As CSAASCustomerAddress

            Dim oFilter As CDataEntityFilter = oBillingAdress.GetNewFilter()
            ' The first expression passes Nothing as its joiner because no earlier expression
            ' exists to join to.
            oFilter.AddExpression(Nothing, New CDataEntityProperty("FkCustomerId"), New CDEExprOperator(CDEExprOperator.Types.eEq), ID)
            oFilter.AddExpression(New CDEExprJoiner(CDEExprJoiner.Types.eAND), New CDataEntityProperty("FkAddressTypeId"), New CDEExprOperator(CDEExprOperator.Types.eEq), CSAASAddresstype.AddressTypeEnum.Billing)
            With oBillingAdress.GetListOf(oFilter)
                If .Count > 0 Then
                    If .Count > 1 Then
                        Throw New Exception("More than one billing address found for customer id : " & ID)
                    End If
                    oCustomerAddress = .Item(0)
                End If
            End With

            Return oCustomerAddress
        End Get
    End Property


    Public Property CanSendMarketingInfo() As Boolean
        Get
            Return mblnCanSendMarketingInfo
        End Get
        Set(ByVal Value As Boolean)
            mblnCanSendMarketingInfo = Value
        End Set
    End Property

    Public Property IsTrialCustomer() As Boolean
        Get
            Return mblnIsTrialCustomer
        End Get
        Set(ByVal Value As Boolean)
            mblnIsTrialCustomer = Value
        End Set
    End Property


    Public Property DateTrialActivated() As Nullable(Of Date)
        Get
            Return mdtDateTrialActivated
        End Get
        Set(ByVal Value As Nullable(Of Date))
            mdtDateTrialActivated = Value
        End Set
    End Property

    Public Property TrialActivationCode() As String
        Get
            Return mstrTrialActivationCode
        End Get
        Set(ByVal Value As String)
            mstrTrialActivationCode = Value
        End Set
    End Property

    Public Property WhereHeardOfUs() As String
        Get
            Return mstrWhereHeardOfUs
        End Get
        Set(ByVal Value As String)
            mstrWhereHeardOfUs = Value
        End Set
    End Property


    Public Property WhereHeardOfUsFreeText() As String
        Get
            Return mstrWhereHeardOfUsFreeText
        End Get
        Set(ByVal Value As String)
            mstrWhereHeardOfUsFreeText = Value
        End Set
    End Property


    Public Property SecurityQuestion() As String
        Get
            Return mstrSecurityQuestion
        End Get
        Set(ByVal Value As String)
            mstrSecurityQuestion = Value
        End Set
    End Property

    Public Property SecurityQuestionAnswer() As String
        Get
            Return mstrSecurityQuestionAnswer
        End Get
        Set(ByVal Value As String)
            mstrSecurityQuestionAnswer = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only to callers; its only writer is _setreadonlyprop_DateStamp.
    ''' </summary>
    <ALRefreshDataEntityPropertyAfterInsert()> ReadOnly Property DateStamp() As Date
        Get
            Return mdtStamp
        End Get
    End Property
    ''' <summary>
    ''' Sets mdtStamp behind the read-only DateStamp; being protected, outside code cannot change
    ''' the stamp through it.
    ''' </summary>
    Protected Sub _setreadonlyprop_DateStamp(ByVal dateStamp As System.DateTime)
        mdtStamp = dateStamp
    End Sub

    ''' <summary>
    ''' Keeps the connection string, so new instances point at the same database as this one.
    ''' </summary>
    Public Overrides Function GetNewInstance() As Object
        Return New CSAASCustomer(Me.ConnectionString)
    End Function

	''' <summary>
	''' Column name comes first and property name second. Keys and most flags use
	''' eNumber_WithoutSingleQuotes so they are written as bare numbers, the two dates use eDate,
	''' and text columns take the default format. Active is mapped without a format, unlike the
	''' other Boolean flags.
	''' </summary>
	Protected Overrides Sub SetFieldPropertyMappings()
		AddFieldPropertyMap("firstname", "FirstName")
		AddFieldPropertyMap("lastname", "LastName")
		AddFieldPropertyMap("fk_country_id", "CustomerCountryId", CData.SQLFormatEnum.eNumber_WithoutSingleQuotes)
		AddFieldPropertyMap("fk_customertype_id", "CustomerTypeId", CData.SQLFormatEnum.eNumber_WithoutSingleQuotes)
		AddFieldPropertyMap("fk_language_id", "CustomerLanguageId", CData.SQLFormatEnum.eNumber_WithoutSingleQuotes)
		AddFieldPropertyMap("telnr", "TelNr")
		AddFieldPropertyMap("faxnr", "FaxNr")
		AddFieldPropertyMap("cellnr", "CellNr")
		AddFieldPropertyMap("email_addr", "EmailAddress")
		AddFieldPropertyMap("vat_nr", "VatNr")
		AddFieldPropertyMap("b_active", "Active")
		AddFieldPropertyMap("dt_stamp", "DateStamp", CData.SQLFormatEnum.eDate)
        AddFieldPropertyMap("b_sendmarketinginfo", "CanSendMarketingInfo", CData.SQLFormatEnum.eNumber_WithoutSingleQuotes)
		AddFieldPropertyMap("countrycode_telnr", "CountryCode_TelNr")
		AddFieldPropertyMap("areacode_telnr", "AreaCode_TelNr")
		AddFieldPropertyMap("countrycode_faxnr", "CountryCode_FaxNr")
		AddFieldPropertyMap("areacode_faxnr", "AreaCode_FaxNr")
		AddFieldPropertyMap("b_trialcust", "IsTrialCustomer", CData.SQLFormatEnum.eNumber_WithoutSingleQuotes)
		AddFieldPropertyMap("dt_trialactivated", "DateTrialActivated", CData.SQLFormatEnum.eDate)
		AddFieldPropertyMap("trial_activationcode", "TrialActivationCode")
        AddFieldPropertyMap("where_heard_of_us", "WhereHeardOfUs")
		AddFieldPropertyMap("where_heard_of_us_freetext", "WhereHeardOfUsFreeText")
		AddFieldPropertyMap("security_question", "SecurityQuestion")
		AddFieldPropertyMap("security_question_answer", "SecurityQuestionAnswer")
	End Sub

    ''' <summary>
    ''' Records the master and picks the foreign key column by its type: a CCountry master means
    ''' fk_country_id and a CLanguage master means fk_language_id. Any other type leaves ForeignKey
    ''' as it was.
    ''' </summary>
    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
        Me.MasterRelation = masterRelation
        If TypeOf masterRelation Is CCountry Then
            ForeignKey = "fk_country_id"
        End If
        If TypeOf masterRelation Is CLanguage Then
            ForeignKey = "fk_language_id"
        End If

    End Function

    ''' <summary>
    ''' Pairs each id property with the object property its setter fills, edited as a lookup
    ''' dropdown. The new instances supply the entity type for the choices.
    ''' </summary>
    Protected Overrides Sub SetForeignObjectExposers()
        AddForeignObjectExposer("CustomerLanguageId", "CustomerLanguage", GUIEditMethodEnum.eLookupDropdown, New CLanguage())
        AddForeignObjectExposer("CustomerCountryId", "CustomerCountry", GUIEditMethodEnum.eLookupDropdown, New CCountry())
        AddForeignObjectExposer("CustomerTypeId", "CustomerType", GUIEditMethodEnum.eLookupDropdown, New CSAASCustomerType())
    End Sub


    ''' <summary>
    ''' Exposes the Addresses list as a grid, with a blank address as the template for its rows.
    ''' </summary>
    Protected Overrides Sub SetChildObjectExposers()
        Dim oCustomerAddressExposed As New CSAASCustomerAddress
        AddChildObjectExposer("Addresses", GUIEditMethodEnum.eGrid, oCustomerAddressExposed)
    End Sub

    ''' <summary>
    ''' Only CSAASCustomerAddress is accepted. The address is first told this customer is its
    ''' master, which sets its foreign key to fk_customer_id. It is then added to Addresses and to
    ''' the inherited mclnChildren list. Anything else throws, with the object's ToString in the
    ''' message.
    ''' </summary>
    Public Overrides Sub AddChild(ByVal obj As Object)
        If TypeOf obj Is CSAASCustomerAddress Then
            ' A late-bound call on Object that resolves to
            ' CSAASCustomerAddress.SetMasterRelationShip.
            obj.SetMasterRelationShip(Me)
            mclnCustomerAddresses.Add(obj)
            mclnChildren.Add(obj)
        Else
            Throw New Exception("Can't add this type of object " & obj.ToString)
        End If
    End Sub

End Class
