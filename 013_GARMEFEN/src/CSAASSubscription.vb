' Represents one customer's report subscription as a database row, mapped through the CDataEntity
' base to the saas_customer_report_subs table. The foreign key properties are paired with related
' objects: some are checked and cached when the key is set, and others are loaded on first read.
' Whether a subscription is active depends on its unit: for day, month and year units it is the
' ValidTo date, and for the uses unit it is a usage counter that Use advances. Save resets the
' activity and usage state on new rows before the base class writes them.
Imports FENVELIN


<ElneLia()>
Public Class CSAASSubscription
    Inherits CDataEntity

    ''' <summary>
    ''' Ties the entity to its table, the key column "id" and the ID property, taking the connection
    ''' string from a new CSAASDB.
    ''' </summary>
    Public Sub New()
        MyBase.New("saas_customer_report_subs", "id", "ID", New GARMEFEN.CSAASDB("").ConnectionString, True)
    End Sub

    Public Property FkSaleID As Long
        Get
            Return mlngFkSaleId
        End Get
        Set(ByVal value As Long)
            mlngFkSaleId = value
        End Set
    End Property
    Private mlngFkSaleId As Long

    ''' <summary>
    ''' Loads the sale by FkSaleID on first read and caches it whether or not GetByID found a row.
    ''' Changing FkSaleID later does not refresh the cached sale.
    ''' </summary>
    Public ReadOnly Property Sale As CSAASSale
        Get
            If mobjSale Is Nothing Then
                Dim objSale As New CSAASSale
                objSale.GetByID(mlngFkSaleId)
                mobjSale = objSale
            End If
            Return mobjSale
        End Get
    End Property
    Private mobjSale As CSAASSale


    Public Property FKPaymentID As Long?
        Get
            Return mlngPaymentID
        End Get
        Set(ByVal value As Long?)
            mlngPaymentID = value
        End Set
    End Property
    Private mlngPaymentID As Long?
    ''' <summary>
    ''' Looks up FKPaymentID through CSAASPayment.GetByID and throws if no payment is found, so a
    ''' subscription with no payment key should not read this property.
    ''' </summary>
    Public ReadOnly Property Payment As CSAASPayment

        Get
            Static PaymentgetDone As Boolean
            If PaymentgetDone = False Then
                Dim payObj As New CSAASPayment()
                If payObj.GetByID(FKPaymentID) Then
                    mobjPayment = payObj
                Else
                    Throw New Exception("Invalid payment id : " & FKPaymentID)
                End If

            End If
            Return mobjPayment
        End Get
        
    End Property
    Private mobjPayment As CSAASPayment


    ''' <summary>
    ''' The setter loads the customer before it accepts the key. An unknown id throws and leaves
    ''' both the key and Customer unchanged, while a found id also caches the loaded customer for
    ''' the Customer property.
    ''' </summary>
    Public Property FKCustomerID As Long
        Get
            Return mlngFKCustomerID
        End Get
        Set(ByVal value As Long)
            Dim objCust = New CSAASCustomer("")
            Dim objResult = objCust.GetByID(value)

            If objResult = False Then
                Throw New Exception("Couldn't find customer id : " & value)
            Else
                mlngFKCustomerID = value
                mobjCustomer = objCust
            End If
        End Set
    End Property
    ''' <summary>
    ''' Returns Nothing until FKCustomerID has been successfully set, because it is filled only by
    ''' that setter.
    ''' </summary>
    Public ReadOnly Property Customer As CSAASCustomer
        Get
            Return mobjCustomer
        End Get
    End Property

    ''' <summary>
    ''' Works like FKCustomerID: the product must exist for the key to be stored, and the loaded
    ''' product becomes the value of Product.
    ''' </summary>
    Public Property FkProductId As Long
        Get
            Return mlngProductID
        End Get
        Set(ByVal value As Long)
            Dim objProd = New CSAASProduct()
            If objProd.GetByID(value) Then
                mlngProductID = value
                mobjProduct = objProd
            Else
                Throw New Exception("Invalid Product ID: " & value)
            End If
        End Set
    End Property
    Private mlngProductID As Long

    Public ReadOnly Property Product As CSAASProduct
        Get
            Return mobjProduct
        End Get
    End Property
    Private mobjProduct As CSAASProduct

    Private mlngFKCustomerID As Long
    Private mobjCustomer As CSAASCustomer
    ''' <summary>
    ''' The Static flag is set only after a successful load, so later reads on this instance return
    ''' the cached report. A failed lookup throws and is retried on the next read. The report is not
    ''' reloaded if FKReportID changes after the first load.
    ''' </summary>
    Public ReadOnly Property Report As CSAASReport
        Get
            Static ReportgetDone As Boolean
            If Not ReportgetDone Then
                Dim objRep = New CSAASReport("")
                If objRep.GetByID(mlngReportID) Then
                    mobjReport = objRep
                    ReportgetDone = True
                Else
                    Throw New Exception("Invalid report id : " & FKReportID)
                End If

            End If
            Return mobjReport
        End Get
    End Property



    Private mobjReport As CSAASReport


    Public Property FKReportID As Long
        Get
            Return mlngReportID
        End Get
        Set(ByVal value As Long)
            mlngReportID = value
        End Set
    End Property

    Public Property SubscriptionUnit As CSAASSubscriptionUnit.SubscriptionUnitEnum
        Get
            Return mlngSubscriptionUnitId
        End Get
        Set(ByVal value As CSAASSubscriptionUnit.SubscriptionUnitEnum)
            mlngSubscriptionUnitId = value
        End Set
    End Property

    Public Property SubscriptionUnits As Long
        Get
            Return mlngSubscriptionUnits
        End Get
        Set(ByVal value As Long)
            mlngSubscriptionUnits = value
        End Set
    End Property

    Public Property ValidFrom As Date
        Get
            Return mdtValidFrom
        End Get
        Set(ByVal value As Date)
            mdtValidFrom = value
        End Set
    End Property

    Public Property ValidTo As Date
        Get
            Return mdtValidTo
        End Get
        Set(ByVal value As Date)
            mdtValidTo = value
        End Set
    End Property

    Public Property ValidForUses As Long
        Get
            Return mlngValidForUses
        End Get
        Set(ByVal value As Long)
            mlngValidForUses = value
        End Set
    End Property

    Public Property UsageCount As Long
        Get
            Return mlngUsageCount
        End Get
        Set(ByVal value As Long)
            mlngUsageCount = value
        End Set
    End Property
    ''' <summary>
    ''' Lets derived code set the count without going through the public setter.
    ''' </summary>
    Protected Sub _setreadonlyprop_UsageCount(ByVal useCnt As Long)
        mlngUsageCount = useCnt
    End Sub

    ''' <summary>
    ''' The getter can only turn the flag off, never on. For day, month or year units, it compares
    ''' dates formatted as yyyyMMdd numbers, so time of day is ignored and the subscription stays
    ''' active through all of its ValidTo day. For the uses unit, a ValidForUses of 10 with
    ''' UsageCount 10 makes it inactive.
    ''' </summary>
    Public Property Active As Boolean
        Get
            If (SubscriptionUnit = CSAASSubscriptionUnit.SubscriptionUnitEnum.eDay Or SubscriptionUnit = CSAASSubscriptionUnit.SubscriptionUnitEnum.eMonth Or SubscriptionUnit = CSAASSubscriptionUnit.SubscriptionUnitEnum.eYear) Then
                If CLng(Format(Now, "yyyyMMdd")) > CLng(Format(ValidTo, "yyyyMMdd")) Then
                    mblnActive = False
                End If
            End If
            If SubscriptionUnit = CSAASSubscriptionUnit.SubscriptionUnitEnum.eUses Then
                If UsageCount >= ValidForUses Then
                    mblnActive = False
                End If
            End If
            Return mblnActive
        End Get
        Set(ByVal value As Boolean)
            mblnActive = value
        End Set
    End Property

    Public Property FreeSubscriptionType As CSAASFreeSubscriptionType.FreeSubscriptionTypeEnum?
        Get
            Return mlngFreeSubscriptionTypeID
        End Get
        Set(ByVal value As CSAASFreeSubscriptionType.FreeSubscriptionTypeEnum?)
            mlngFreeSubscriptionTypeID = value
        End Set
    End Property

    Public Property IsFree As Boolean
        Get
            Return mblnIsFree
        End Get
        Set(ByVal value As Boolean)
            mblnIsFree = value
        End Set
    End Property

    Private mlngReportID As Long
    Private mlngSubscriptionUnitId As CSAASSubscriptionUnit.SubscriptionUnitEnum
    Private mlngSubscriptionUnits As Long
    Private mdtValidFrom As Date
    Private mdtValidTo As Date
    Private mlngValidForUses As Long
    Private mlngUsageCount As Long
    Private mblnActive As Boolean
    Private mlngFreeSubscriptionTypeID As CSAASFreeSubscriptionType.FreeSubscriptionTypeEnum?
    Private mblnIsFree As Boolean

    Public ReadOnly Property DateStamp As Date
        Get
            Return mdtStamp
        End Get
    End Property
    ''' <summary>
    ''' DateStamp has no public setter, so this is the only way code can assign it.
    ''' </summary>
    Protected Sub _setreadonlyprop_DateStamp(ByVal dateStamp As Date)
        mdtStamp = dateStamp
    End Sub

    ''' <summary>
    ''' Always writes a usage row stamped with the current time. Only for the uses unit does it also
    ''' count the use and save the subscription itself. For example, with ValidForUses 3 and
    ''' UsageCount 2, the count becomes 3, Active turns False, and both are persisted.
    ''' </summary>
    Public Sub Use()
        Dim usage = New CSAASSubscriptionUsage
        usage.FKSubscriptionID = Me.ID
        usage.DateUsed = Now
        usage.Save()
        If Me.SubscriptionUnit = CSAASSubscriptionUnit.SubscriptionUnitEnum.eUses Then
            mlngUsageCount = mlngUsageCount + 1
            If (mlngUsageCount >= mlngValidForUses) Then
                mblnActive = False
            End If
            Me.Save()
        End If
    End Sub

    Private mdtStamp As Date
    ''' <summary>
    ''' Gives the base class a fresh, empty instance of this entity type.
    ''' </summary>
    Public Overrides Function GetNewInstance() As Object
        Return New CSAASSubscription
    End Function

    ''' <summary>
    ''' Maps each column to the property that carries it and gives the SQL format to use. The unit
    ''' and free-type enums are stored as numbers, and dt_stamp is stored as a date only.
    ''' </summary>
    Protected Overrides Sub SetFieldPropertyMappings()
        Me.AddFieldPropertyMap("fk_sale_id", "FKSaleID", FENVELIN.CData.SQLFormatEnum.eNumeric)
        Me.AddFieldPropertyMap("fk_payment_id", "FKPaymentID", FENVELIN.CData.SQLFormatEnum.eNumeric)
        Me.AddFieldPropertyMap("fk_customer_id", "FKCustomerID", FENVELIN.CData.SQLFormatEnum.eNumeric)
        Me.AddFieldPropertyMap("fk_product_id", "FKProductId", FENVELIN.CData.SQLFormatEnum.eNumeric)
        Me.AddFieldPropertyMap("fk_report_id", "FKReportID", FENVELIN.CData.SQLFormatEnum.eNumeric)
        Me.AddFieldPropertyMap("fk_subscription_unit_id", "SubscriptionUnit", FENVELIN.CData.SQLFormatEnum.eNumeric)
        Me.AddFieldPropertyMap("valid_from", "ValidFrom", FENVELIN.CData.SQLFormatEnum.eDateTime)
        Me.AddFieldPropertyMap("valid_to", "ValidTo", FENVELIN.CData.SQLFormatEnum.eDateTime)
        Me.AddFieldPropertyMap("valid_foruses", "ValidForUses", FENVELIN.CData.SQLFormatEnum.eNumeric)
        Me.AddFieldPropertyMap("usage_count", "UsageCount", FENVELIN.CData.SQLFormatEnum.eNumeric)
        Me.AddFieldPropertyMap("dt_stamp", "DateStamp", FENVELIN.CData.SQLFormatEnum.eDate)
        Me.AddFieldPropertyMap("subscription_units", "SubscriptionUnits", FENVELIN.CData.SQLFormatEnum.eNumeric)
        Me.AddFieldPropertyMap("b_active", "Active", FENVELIN.CData.SQLFormatEnum.eBoolean)
        Me.AddFieldPropertyMap("fk_subscriptionfreetype_id", "FreeSubscriptionType", FENVELIN.CData.SQLFormatEnum.eNumeric)
        Me.AddFieldPropertyMap("is_free", "IsFree", FENVELIN.CData.SQLFormatEnum.eBoolean)
    End Sub

    ''' <summary>
    ''' Only stores the master relation on the base property.
    ''' </summary>
    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
        Me.MasterRelation = masterRelation
    End Function

    ''' <summary>
    ''' No foreign or child exposers are registered, and AddChild ignores its argument.
    ''' </summary>
    Protected Overrides Sub SetForeignObjectExposers()
    End Sub

    Protected Overrides Sub SetChildObjectExposers()
    End Sub

    Public Overrides Sub AddChild(ByVal obj As Object)
    End Sub

    ''' <summary>
    ''' A row with no positive ID is treated as new, so it always starts active with zero uses,
    ''' whatever values the caller set before saving.
    ''' </summary>
    Public Overrides Sub Save()
        If Me.ID <= 0 Then
            Me.mblnActive = True
            Me.mlngUsageCount = 0
        End If
        MyBase.Save()

    End Sub

End Class
