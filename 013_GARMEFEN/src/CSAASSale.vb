' Represents one sale row of table saas_sales and turns its payment into subscriptions. Items
' arrive through AddChild, which ties each item to this sale, keeps it in SalesItems and, for new
' items, refreshes TotalAmount from their line prices. Pay then checks the amount against
' TotalAmount, saves a CSAASPayment, marks the sale paid and saves it, and finally saves one
' CSAASSubscription per item, so the sale and its items must be filled before Pay is called.
' Several foreign key setters look up the referenced row, throw when it is missing, and cache the
' loaded object for the matching read-only property.
Imports FENVELIN

<FENVELIN.ElneLiaAttribute()> _
Public Class CSAASSale
    Inherits CDataEntity


    Private mlngFKCustomerID As Long
    ''' <summary>
    ''' Filled only by the FKCustomerID setter; Customer returns Nothing until that setter has run.
    ''' </summary>
    Private mobjCustomer As CSAASCustomer
    Private mlngFKCurrencyID As Long
    ''' <summary>
    ''' Zero means not yet looked up; Dummy_CurrencyID fills it on first read.
    ''' </summary>
    Private mlngFKDummyCurrencyID As Long
    ''' <summary>
    ''' Loaded lazily by Currency from mlngFKCurrencyID and then kept.
    ''' </summary>
    Private mobjCurrency As CSAASCurrencyMaster
    Private mlngFKPurchaseMethodID As Long
    ''' <summary>
    ''' Set together with mlngFKPurchaseMethodID by its setter, and only after a successful lookup.
    ''' </summary>
    Private mobjPurchaseMethod As CSAASPurchaseMethod
    Private mlngSubscriptionTypeID As CSAASSubscriptionType.SubscriptionTypeEnum
    Private mdtSale As Date
    ''' <summary>
    ''' Nothing until a completion or payment date is known; Pay sets it to the payment date.
    ''' </summary>
    Private mdtCompleteOrPayment As Nullable(Of Date)
    Private mdblTotalAmt As Double
    Private mdtStamp As Date
    Private mlngSaleStatusId As CSAASSaleStatus.SaleStatusEnum
    Private mlngCapturedByAccessorID As Long
    Private mstrRecurringSubTransactionID As String
    ''' <summary>
    ''' Used by Pay instead of an item's SaleUnits as the month count for month items of a recurring
    ''' sale.
    ''' </summary>
    Private mlngRecurringSubNrMonths As Long
    Private mlngFreeSubscriptionTypeID As Nullable(Of CSAASFreeSubscriptionType.FreeSubscriptionTypeEnum)
    Private mstrSaleNote As String
    Private mstrSaleNumber As String

    ''' <summary>
    ''' Holds the items added through AddChild; RecalcTotalAmount sums over it and Pay creates one
    ''' subscription per entry.
    ''' </summary>
    Private mclnSalesItems As New Collections.ArrayList

    Public Sub New()
        MyBase.New("saas_sales", "id", "ID", New CSAASDB("").ConnectionString, True)
        ' Reading Dummy_CurrencyID runs its getter, which stores the lowest CSAASCurrency ID in
        ' mlngFKDummyCurrencyID while the field is still zero.
        Dim lngCurrencyID As Long = Dummy_CurrencyID
    End Sub

    Public ReadOnly Property SalesItems() As Collections.ArrayList
        Get
            ' Returns the live list, so items added directly by callers bypass AddChild and do not
            ' recompute TotalAmount.
            Return mclnSalesItems
        End Get
    End Property


    ''' <summary>
    ''' Queries the database on every read for payments whose FKSaleID equals this sale's ID and
    ''' copies them into a typed list; with no matches the list is empty, and nothing is cached.
    ''' </summary>
    Public ReadOnly Property Payments() As System.Collections.Generic.List(Of CSAASPayment)
        Get
            Dim loSalesPayment As New CSAASPayment
            Dim loPayments As Collections.ArrayList
            Dim llstPayments As New System.Collections.Generic.List(Of CSAASPayment)

            Dim loFilter As CDataEntityFilter = loSalesPayment.GetNewFilter
            loFilter.AddExpression(Nothing, _
                                   New CDataEntityProperty("FKSaleID"), New CDEExprOperator(CDEExprOperator.Types.Equals), Me.ID)
            loPayments = loSalesPayment.GetListOf(loFilter)

            Dim loPayment As CSAASPayment
            If loPayments.Count > 0 Then
                For Each loPayment In loPayments
                    llstPayments.Add(loPayment)
                Next
            End If


            Return llstPayments
        End Get
    End Property

    Public Property SubscriptionType() As CSAASSubscriptionType.SubscriptionTypeEnum
        Get
            Return mlngSubscriptionTypeID
        End Get
        Set(ByVal Value As CSAASSubscriptionType.SubscriptionTypeEnum)
            mlngSubscriptionTypeID = Value
        End Set
    End Property

    Public Property FKCustomerID() As Long
        Get
            Return mlngFKCustomerID
        End Get
        Set(ByVal Value As Long)
            ' The value is stored only when the customer row exists, so an unknown id throws and
            ' leaves both the id and the cached customer unchanged.
            Dim loCustomer As New CSAASCustomer("")
            If loCustomer.GetByID(Value) Then
                mlngFKCustomerID = Value
                mobjCustomer = loCustomer
            Else
                Throw New Exception("Couldn't find customer id : " & Value)
            End If
        End Set
    End Property

    Public Property FKCurrencyID() As Long
        Get
            Return mlngFKCurrencyID
        End Get
        Set(ByVal Value As Long)
            mlngFKCurrencyID = Value
        End Set
    End Property

    Public ReadOnly Property Currency() As CSAASCurrencyMaster
        Get
            ' The first read loads the currency for mlngFKCurrencyID and throws on an unknown id;
            ' later reads return the cached object, even if FKCurrencyID has since changed.
            If mobjCurrency Is Nothing Then
                Dim loCurrency As New CSAASCurrencyMaster
                If Not loCurrency.GetByID(mlngFKCurrencyID) Then
                    Throw New Exception("Invalid currency id : " & mlngFKCurrencyID)
                End If
                mobjCurrency = loCurrency
            End If
            Return mobjCurrency
        End Get
    End Property

    Public ReadOnly Property Customer() As CSAASCustomer
        Get
            Return mobjCustomer
        End Get

    End Property

    Public Property FKPurchaseMethodID() As Long
        Get
            Return mlngFKPurchaseMethodID
        End Get
        Set(ByVal Value As Long)
            ' Same pattern as FKCustomerID: validate by lookup, then store id and object together,
            ' else throw without changing either.
            Dim PurchaseMethod As New CSAASPurchaseMethod
            If PurchaseMethod.GetByID(Value) Then
                mlngFKPurchaseMethodID = Value
                mobjPurchaseMethod = PurchaseMethod
            Else
                Throw New Exception("Invalid Purchase Method ID : " & Value)
            End If
        End Set
    End Property

    Public Property SaleDate() As Date
        Get
            Return mdtSale
        End Get
        Set(ByVal Value As Date)
            mdtSale = Value
        End Set
    End Property

    Public Property CompleteOrPaymentDate() As Nullable(Of Date)
        Get
            Return mdtCompleteOrPayment
        End Get
        Set(ByVal Value As Nullable(Of Date))
            mdtCompleteOrPayment = Value
        End Set
    End Property

    Public Property TotalAmount() As Double
        Get
            Return mdblTotalAmt
        End Get
        Set(ByVal Value As Double)
            mdblTotalAmt = Value
        End Set
    End Property

    Public Property SaleStatus() As CSAASSaleStatus.SaleStatusEnum
        Get
            Return mlngSaleStatusId
        End Get
        Set(ByVal Value As CSAASSaleStatus.SaleStatusEnum)
            mlngSaleStatusId = Value
        End Set
    End Property

  

    Public Property FKCapturedByAccessorID() As Long
        Get
            Return mlngCapturedByAccessorID
        End Get
        Set(ByVal Value As Long)
            mlngCapturedByAccessorID = Value
        End Set
    End Property


    Public Property RecurringSubTransactionId() As String
        Get
            Return mstrRecurringSubTransactionID
        End Get
        Set(ByVal Value As String)
            mstrRecurringSubTransactionID = Value
        End Set
    End Property


    Public Property RecurringSubNrMonths() As Long
        Get
            Return mlngRecurringSubNrMonths
        End Get
        Set(ByVal Value As Long)
            mlngRecurringSubNrMonths = Value
        End Set
    End Property


    Public Property SaleNote() As String
        Get
            Return mstrSaleNote
        End Get
        Set(ByVal Value As String)
            mstrSaleNote = Value
        End Set
    End Property

    Public Property SaleNumber() As String
        Get
            Return mstrSaleNumber
        End Get
        Set(ByVal Value As String)
            mstrSaleNumber = Value
        End Set
    End Property

    Public Property FreeSubscriptionType() As Nullable(Of CSAASFreeSubscriptionType.FreeSubscriptionTypeEnum)
        Get
            Return mlngFreeSubscriptionTypeID
        End Get
        Set(ByVal Value As Nullable(Of CSAASFreeSubscriptionType.FreeSubscriptionTypeEnum))
            mlngFreeSubscriptionTypeID = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only to callers; mdtStamp is written only through _setreadonlyprop_DateStamp.
    ''' </summary>
    <FENVELIN.ALRefreshDataEntityPropertyAfterInsertAttribute()> _
    Public ReadOnly Property DateStamp() As Date
        Get
            Return mdtStamp
        End Get
    End Property

    Protected Sub _setreadonlyprop_DateStamp(ByVal dateStamp As Date)
        mdtStamp = dateStamp
    End Sub

    Public Sub Pay(ByVal pmtProcessorRef As String, _
                   ByVal userID As Long, _
                   ByVal pmtAmount As Double, _
                   ByVal pmtMethod As CSAASPaymentMethod.PaymentMethodEnum, _
                   ByVal processorID As Long, _
                   ByVal pmtDate As Date, _
                   ByVal pmtGwy As String)

        ' Only a once-off sale already marked paid is refused; a recurring sale can be paid again.
        If SubscriptionType = CSAASSubscriptionType.SubscriptionTypeEnum.eOnceOff And SaleStatus = CSAASSaleStatus.SaleStatusEnum.ePaid Then
            Throw New Exception("Payment has already been made for this sale")
        End If

        ' The comparison is exact on Double: a sale of 100.0 accepts 100.0 but rejects 99.99 or
        ' any value that differs only by rounding.
        If pmtAmount <> TotalAmount Then
            Throw New Exception("Payment amount doesn't match sale amount")
        End If

        ' Processor and user are checked before anything is written, so a bad id throws with no
        ' payment saved.
        Dim loProcessor As New CSAASPaymentProcessor
        If Not loProcessor.GetByID(processorID) Then
            Throw New Exception("Invalid payment processor id : " & processorID)
        End If

        Dim loUser As New CSAASAccessor
        If Not loUser.GetByID(userID) Then
            Throw New Exception("Invalid user id : " & userID)
        End If

        ' The payment is saved before the subscriptions are built so its ID is available for
        ' FKPaymentID on each of them.
        Dim loPayment As New CSAASPayment
        loPayment.FKSaleID = ID
        loPayment.FKCapturedByAccessorID = userID
        loPayment.PaymentAmount = pmtAmount
        loPayment.FKPaymentmethodId = pmtMethod
        loPayment.FKPaymentProcessorID = processorID
        loPayment.PaymentDate = pmtDate
        loPayment.ProcessorReference = pmtProcessorRef
        loPayment.PaymentGateway = pmtGwy
        loPayment.Save()

        Me.CompleteOrPaymentDate = pmtDate
        Me.SaleStatus = CSAASSaleStatus.SaleStatusEnum.ePaid
        ' The sale is saved before the subscriptions; if a subscription save throws, the payment
        ' and the paid status are already stored.
        Me.Save()

        Dim loSalesItem As CSAASSaleItem
        For Each loSalesItem In SalesItems
            ' Each item gives one subscription carrying the customer, product, report, payment and
            ' sale ids; the item's Product must already be loaded through FkProductId, as
            ' Product.ReportID is read from it.
            Dim loSubscription As New CSAASSubscription
            loSubscription.FKCustomerID = FKCustomerID
            loSubscription.FkProductId = loSalesItem.FkProductId
            loSubscription.FKPaymentID = loPayment.ID
            loSubscription.FKReportID = loSalesItem.Product.ReportID
            loSubscription.FkSaleID = ID
            loSubscription.SubscriptionUnit = loSalesItem.SubscriptionUnit
            loSubscription.SubscriptionUnits = loSalesItem.SaleUnits
            loSubscription.FreeSubscriptionType = loSalesItem.FreeSubscriptionType
            loSubscription.IsFree = loSalesItem.IsFree

            ' Use-based items get ValidForUses equal to SaleUnits and no validity dates from this
            ' code.
            If loSalesItem.SubscriptionUnit = CSAASSubscriptionUnit.SubscriptionUnitEnum.eUses Then
                loSubscription.ValidForUses = loSalesItem.SaleUnits
            End If

            ' Month items start now; a recurring sale with RecurringSubNrMonths 1 and SaleUnits 12
            ' ends one month later, while a once-off sale with SaleUnits 3 ends three months
            ' later.
            If loSalesItem.SubscriptionUnit = CSAASSubscriptionUnit.SubscriptionUnitEnum.eMonth Then
                loSubscription.ValidFrom = Now
                If SubscriptionType = CSAASSubscriptionType.SubscriptionTypeEnum.eRecurring Then
                    loSubscription.ValidTo = DateAdd(DateInterval.Month, RecurringSubNrMonths, loSubscription.ValidFrom)
                Else
                    loSubscription.ValidTo = DateAdd(DateInterval.Month, loSalesItem.SaleUnits, loSubscription.ValidFrom)
                End If
            End If

            ' Day and year items also start now and end SaleUnits days or years later, for example
            ' SaleUnits 30 with eDay gives thirty days.
            If loSalesItem.SubscriptionUnit = CSAASSubscriptionUnit.SubscriptionUnitEnum.eDay Then
                loSubscription.ValidFrom = Now
                loSubscription.ValidTo = DateAdd(DateInterval.Day, loSalesItem.SaleUnits, loSubscription.ValidFrom)
            End If

            If loSalesItem.SubscriptionUnit = CSAASSubscriptionUnit.SubscriptionUnitEnum.eYear Then
                loSubscription.ValidFrom = Now
                loSubscription.ValidTo = DateAdd(DateInterval.Year, loSalesItem.SaleUnits, loSubscription.ValidFrom)
            End If

            loSubscription.Save()
        Next


    End Sub

    ''' <summary>
    ''' Based only on the sale status being eFree, not on the IsFree flags of the items.
    ''' </summary>
    Public Function IsFree() As Boolean
        Return SaleStatus = CSAASSaleStatus.SaleStatusEnum.eFree
    End Function


    Public Overrides Function GetNewInstance() As Object
        Return New CSAASSale
    End Function

    Public Property Dummy_CurrencyID() As Long
        Get
            ' Zero marks the value as unknown, so the GetMinID lookup runs once per instance
            ' unless the setter writes zero back.
            If mlngFKDummyCurrencyID = 0 Then
                Dim loCurrency As New CSAASCurrency
                mlngFKDummyCurrencyID = loCurrency.GetMinID
            End If
            Return mlngFKDummyCurrencyID
        End Get
        Set(ByVal Value As Long)
            mlngFKDummyCurrencyID = Value
        End Set
    End Property

    ''' <summary>
    ''' Pairs each saas_sales column with a property name and a SQL format; fk_currency_id takes
    ''' Dummy_CurrencyID while fk_currencymaster_id takes FKCurrencyID.
    ''' </summary>
    Protected Overrides Sub SetFieldPropertyMappings()
      
        AddFieldPropertyMap("fk_customer_id", "FKCustomerID", CData.SQLFormatEnum.eLong)
        AddFieldPropertyMap("fk_purchasemethod_id", "FKPurchaseMethodID", CData.SQLFormatEnum.eLong)
        AddFieldPropertyMap("fk_currencymaster_id", "FKCurrencyID", CData.SQLFormatEnum.eLong)
        AddFieldPropertyMap("fk_currency_id", "Dummy_CurrencyID", CData.SQLFormatEnum.eLong)
        AddFieldPropertyMap("sale_date", "SaleDate", CData.SQLFormatEnum.eDate)
        AddFieldPropertyMap("paymentorcomplete_date", "CompleteOrPaymentDate", CData.SQLFormatEnum.eDate)
        AddFieldPropertyMap("sale_note", "SaleNote", CData.SQLFormatEnum.eString)
        AddFieldPropertyMap("sale_nr", "SaleNumber", CData.SQLFormatEnum.eString)
        AddFieldPropertyMap("total_amt", "TotalAmount", CData.SQLFormatEnum.eLong)
        AddFieldPropertyMap("dt_stamp", "DateStamp", CData.SQLFormatEnum.eDate)
        AddFieldPropertyMap("fk_sale_status_id", "SaleStatus", CData.SQLFormatEnum.eLong)
        AddFieldPropertyMap("fk_capturedby_accessor_id", "FKCapturedByAccessorId", CData.SQLFormatEnum.eLong)
        AddFieldPropertyMap("recurringsub_transactionid", "RecurringSubTransactionId", CData.SQLFormatEnum.eString)
        AddFieldPropertyMap("recurringsub_nrmonths", "RecurringSubNrMonths", CData.SQLFormatEnum.eString)
        AddFieldPropertyMap("fk_subscription_type_id", "SubscriptionType", CData.SQLFormatEnum.eString)
        AddFieldPropertyMap("fk_subscriptionfreetype_id", "FreeSubscriptionType", CData.SQLFormatEnum.eString)

    End Sub


    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
        Me.MasterRelation = masterRelation
    End Function

    Protected Overrides Sub SetForeignObjectExposers()

    End Sub

    Protected Overrides Sub SetChildObjectExposers()
        Dim lo_saleitem As CSAASSaleItem = New CSAASSaleItem
        ' Registers SalesItems as the child collection with a CSAASSaleItem prototype; the edit
        ' flags are combined with Or into one value.
        Me.AddChildObjectExposer("SalesItems", GUIEditMethodEnum.eNoDisabledTracking Or GUIEditMethodEnum.eEditDialogEmbedded Or GUIEditMethodEnum.eNoInsert, lo_saleitem)
    End Sub

    ''' <summary>
    ''' Sums LinePrice over every item in the list, new or loaded; items priced 10.5 and 4.5 give
    ''' TotalAmount 15.
    ''' </summary>
    Private Sub RecalcTotalAmount()
        Dim total As Double
        Dim loSaleItem As CSAASSaleItem
        For Each loSaleItem In mclnSalesItems
            total += loSaleItem.LinePrice
        Next
        TotalAmount = total
    End Sub

    Public Overrides Sub AddChild(ByVal obj As Object)
        'We have to maintain  the sale cached in the sale item
        If TypeOf (obj) Is CSAASSaleItem Then
            ' Tying the item to this sale first sets its foreign key column and property before it
            ' joins the lists.
            obj.SetMasterRelationShip(Me)
            mclnSalesItems.Add(obj)
            ' Added to both the typed list and the base mclnChildren, so the two hold the same
            ' sale items.
            mclnChildren.Add(obj)
            ' Only an item that looks new, with an ID not above zero, triggers a recalculation;
            ' adding an item with ID 7 leaves TotalAmount as it was.
            If obj.ID <= 0 Or obj.id Is Nothing Then
                RecalcTotalAmount()
            End If
        Else
            ' Any other type is refused with an exception, so only sale items reach the lists.
            Throw New Exception("Can't add this type of object " & obj.ToString())
        End If
    End Sub


End Class
