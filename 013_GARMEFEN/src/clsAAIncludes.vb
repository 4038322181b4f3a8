' Maps four subscription tables to CDataEntity subclasses: subscription types, subscription units,
' subscription packages and usage records. Each class passes its table name, key column and a
' connection string from a new CSAASDB to the base constructor. It then lists column-to-property
' pairs in SetFieldPropertyMappings, and the base class uses them. GetNewInstance lets the base
' create another object of the same concrete class. Packages and usage records hold foreign-key
' ids and turn them into related entities on first read of Product, DummyCurrency or Subscription,
' then cache what GetByID loaded.
Imports FENVELIN

<ElneLiaAttribute()> _
Public Class CSAASSubscriptionType
    Inherits CDataEntity

#Region "Constructors"
    ''' <summary>
    ''' Ties this entity to the saas_subscriptiontype table keyed by its id column, with the
    ''' connection string taken from a newly built CSAASDB. The same pattern repeats in each class
    ''' here, with only the table name changing.
    ''' </summary>
    Public Sub New()
        MyBase.New("saas_subscriptiontype", "id", "ID", New CSAASDB("").ConnectionString, True)
    End Sub

#End Region

#Region "Constants"
    ''' <summary>
    ''' Members count up from 1, so eRecurring is 2. CSAASSubscriptionPackage stores this value
    ''' through its fk_subscription_type_id column as a Long.
    ''' </summary>
    Public Enum SubscriptionTypeEnum
        eOnceOff = 1
        eRecurring
    End Enum
#End Region

#Region "Private variables"
    Private mstrName As String
#End Region

#Region "Properties"
    Public Property Name() As String
        Get
            Name = mstrName
        End Get
        Set(ByVal Value As String)
            mstrName = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Returns a new, unloaded object of this class, so code holding only a CDataEntity reference
    ''' can create another of the same kind. Each class here overrides it to return its own type.
    ''' </summary>
    Public Overrides Function GetNewInstance() As Object
        Return New CSAASSubscriptionType
    End Function

    ''' <summary>
    ''' Only the name column is mapped to a property, since the key is handed to the base
    ''' constructor instead. The property name is passed as a string, so renaming Name means editing
    ''' it here too.
    ''' </summary>
    Protected Overrides Sub SetFieldPropertyMappings()
        AddFieldPropertyMap("name", "Name", CData.SQLFormatEnum.sqlFormatString)
    End Sub

    ''' <summary>
    ''' Keeps the given relation object in the inherited MasterRelation member and returns Nothing.
    ''' </summary>
    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object)
        Me.MasterRelation = masterRelation
    End Function

    ''' <summary>
    ''' This type has no foreign or child objects to expose, so these overrides and AddChild do
    ''' nothing.
    ''' </summary>
    Protected Overrides Sub SetForeignObjectExposers()
    End Sub

    Protected Overrides Sub SetChildObjectExposers()
    End Sub

    Public Overrides Sub AddChild(ByVal obj As Object)
    End Sub
End Class

<ElneLiaAttribute()> _
Public Class CSAASSubscriptionUnit
    Inherits CDataEntity

#Region "Constructors"
    Public Sub New()
        MyBase.New("saas_subscriptionunit", "id", "ID", New CSAASDB("").ConnectionString, True)
    End Sub
#End Region

#Region "Constants"
    ''' <summary>
    ''' Numbered from 1, giving eDay 1, eMonth 2, eYear 3 and eUses 4. A package's
    ''' fk_subscription_unit_id column holds one of these as a Long.
    ''' </summary>
    Public Enum SubscriptionUnitEnum
        eDay = 1
        eMonth
        eYear
        eUses
    End Enum
#End Region

#Region "Private variables"
    Private mstrName As String
#End Region

#Region "Properties"
    Public Property Name() As String
        Get
            Name = mstrName
        End Get
        Set(ByVal Value As String)
            mstrName = Value
        End Set
    End Property
#End Region

    Public Overrides Function GetNewInstance() As Object
        Return New CSAASSubscriptionUnit
    End Function

    Protected Overrides Sub SetFieldPropertyMappings()
        AddFieldPropertyMap("name", "Name", CData.SQLFormatEnum.sqlFormatString)
    End Sub

    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object)
        Me.MasterRelation = masterRelation
    End Function

    Protected Overrides Sub SetForeignObjectExposers()
    End Sub

    Protected Overrides Sub SetChildObjectExposers()
    End Sub

    Public Overrides Sub AddChild(ByVal obj As Object)
    End Sub
End Class

<ElneLiaAttribute()> _
Public Class CSAASSubscriptionPackage
    Inherits CDataEntity

#Region "Constructors"
    Public Sub New()
        MyBase.New("saas_subscriptionpackage", "id", "ID", New CSAASDB("").ConnectionString, True)
    End Sub

#End Region

#Region "Private variables"
    Private mlngReportID As Long
    Private mobjProduct As CSAASProduct
    Private mlngProductID As Long
    Private mlngFKCurrencyID As Long
    Private mobjCurrency As CSAASCurrency
    Private mlngFKCountryID As Long
    Private mlngSubscriptionType As CSAASSubscriptionType.SubscriptionTypeEnum
    Private mlngSubscriptionUnit As CSAASSubscriptionType.SubscriptionTypeEnum
    Private mlngPackageUnits As Long
    Private mdtValidFrom As Date
    Private mdtValidTo As Date
    Private mdblPrice As Double
    Private mstrName As String
    Private mblnIsFree As Boolean
    Private mdtStamp As Date
    Private mblnActive As Boolean
    Private mlngFreeSubscriptionTypeID As CSAASFreeSubscriptionType.FreeSubscriptionTypeEnum
#End Region

#Region "Properties"
    Public Property FKReportID() As Long
        Get
            FKReportID = mlngReportID
        End Get
        Set(ByVal Value As Long)
            mlngReportID = Value
        End Set
    End Property

    Public Property FKProductID() As Long
        Get
            FKProductID = mlngProductID
        End Get
        Set(ByVal Value As Long)
            mlngProductID = Value
        End Set
    End Property

    ''' <summary>
    ''' Built on first read by loading the row whose id is FKProductID, then cached, so setting
    ''' FKProductID later does not change the returned product. The Boolean result of GetByID is not
    ''' checked here, so a lookup that finds nothing still returns a CSAASProduct object and throws
    ''' no exception.
    ''' </summary>
    Public ReadOnly Property Product() As CSAASProduct
        Get
            If mobjProduct Is Nothing Then
                mobjProduct = New CSAASProduct
                mobjProduct.GetByID(Me.FKProductID)
            End If

            Return mobjProduct
        End Get
    End Property

    Public Property FKCountryID() As Long
        Get
            FKCountryID = mlngFKCountryID
        End Get
        Set(ByVal Value As Long)
            mlngFKCountryID = Value
        End Set
    End Property

    Public Property FKDummyCurrencyID() As Long
        Get
            FKDummyCurrencyID = mlngFKCurrencyID
        End Get
        Set(ByVal Value As Long)
            mlngFKCurrencyID = Value
        End Set
    End Property
    ''' <summary>
    ''' Loaded once on first read; later changes to FKDummyCurrencyID do not reload it. Throws while
    ''' the lookup fails.
    ''' </summary>
    Public ReadOnly Property DummyCurrency() As CSAASCurrency
        Get
            If mobjCurrency Is Nothing Then
                mobjCurrency = New CSAASCurrency
                If Not mobjCurrency.GetByID(mlngFKCurrencyID) Then
                    ' Clearing the field before throwing means the next read builds a fresh
                    ' CSAASCurrency and queries again, instead of returning one that failed to
                    ' load.
                    mobjCurrency = Nothing
                    Throw New Exception("Invalid currency id : " & CStr(mlngFKCurrencyID))
                End If
            End If
            Return mobjCurrency
        End Get
    End Property

    Public Property SubscriptionType() As CSAASSubscriptionType.SubscriptionTypeEnum
        Get
            SubscriptionType = mlngSubscriptionType
        End Get
        Set(ByVal Value As CSAASSubscriptionType.SubscriptionTypeEnum)
            mlngSubscriptionType = Value
        End Set
    End Property

    Public Property SubscriptionUnit() As CSAASSubscriptionUnit.SubscriptionUnitEnum
        Get
            SubscriptionUnit = mlngSubscriptionUnit
        End Get
        Set(ByVal Value As CSAASSubscriptionUnit.SubscriptionUnitEnum)
            mlngSubscriptionUnit = Value
        End Set
    End Property

    Public Property PackageUnits() As Long
        Get
            PackageUnits = mlngPackageUnits
        End Get
        Set(ByVal Value As Long)
            mlngPackageUnits = Value
        End Set
    End Property

    Public Property ValidFrom() As Date
        Get
            ValidFrom = mdtValidFrom
        End Get
        Set(ByVal Value As Date)
            mdtValidFrom = Value
        End Set
    End Property

    Public Property ValidTo() As Date
        Get
            ValidTo = mdtValidTo
        End Get
        Set(ByVal Value As Date)
            mdtValidTo = Value
        End Set
    End Property

    Public Property Price() As Double
        Get
            Price = mdblPrice
        End Get
        Set(ByVal Value As Double)
            mdblPrice = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Name = mstrName
        End Get
        Set(ByVal Value As String)
            mstrName = Value
        End Set
    End Property

    Public Property IsFree() As Boolean
        Get
            IsFree = mblnIsFree
        End Get
        Set(ByVal Value As Boolean)
            mblnIsFree = Value
        End Set
    End Property

    Public Property Active() As Boolean
        Get
            Active = mblnActive
        End Get
        Set(ByVal Value As Boolean)
            mblnActive = Value
        End Set
    End Property

    Public Property FreeSubscriptionType() As CSAASFreeSubscriptionType.FreeSubscriptionTypeEnum
        Get
            FreeSubscriptionType = mlngFreeSubscriptionTypeID
        End Get
        Set(ByVal Value As CSAASFreeSubscriptionType.FreeSubscriptionTypeEnum)
            mlngFreeSubscriptionTypeID = Value
        End Set
    End Property

    ''' <summary>
    ''' Has no public setter. Apart from the protected _setreadonlyprop_DateStamp, nothing shown
    ''' assigns mdtStamp, and the dt_stamp column is mapped to this property.
    ''' </summary>
    Public ReadOnly Property DateStamp() As Date
        Get
            DateStamp = mdtStamp
        End Get
    End Property
    Protected Sub _setreadonlyprop_DateStamp(ByVal dateStamp As Date)
        mdtStamp = dateStamp
    End Sub

#End Region

    Public Overrides Function GetNewInstance() As Object
        Return New CSAASSubscriptionPackage
    End Function

    ''' <summary>
    ''' Each row pairs a column with the property it fills and the SQL format used for it.
    ''' SubscriptionType and SubscriptionUnit are enums carried as Long values. FKDummyCurrencyID
    ''' reads the fk_currency_id column, which DummyCurrency then resolves into a currency object.
    ''' </summary>
    Protected Overrides Sub SetFieldPropertyMappings()
        AddFieldPropertyMap("fk_report_id", "FKReportID", CData.SQLFormatEnum.sqlFormatLong)
        AddFieldPropertyMap("fk_product_id", "FKProductID", CData.SQLFormatEnum.sqlFormatLong)
        AddFieldPropertyMap("fk_currency_id", "FKDummyCurrencyID", CData.SQLFormatEnum.sqlFormatLong)
        AddFieldPropertyMap("fk_country_id", "FKCountryID", CData.SQLFormatEnum.sqlFormatLong)
        AddFieldPropertyMap("fk_subscription_type_id", "SubscriptionType", CData.SQLFormatEnum.sqlFormatLong)
        AddFieldPropertyMap("fk_subscription_unit_id", "SubscriptionUnit", CData.SQLFormatEnum.sqlFormatLong)
        AddFieldPropertyMap("package_units", "PackageUnits", CData.SQLFormatEnum.sqlFormatLong)
        AddFieldPropertyMap("package_validfrom", "ValidFrom", CData.SQLFormatEnum.sqlFormatDate)
        AddFieldPropertyMap("package_validto", "ValidTo", CData.SQLFormatEnum.sqlFormatDate)
        AddFieldPropertyMap("package_price", "Price", CData.SQLFormatEnum.sqlFormatLong)
        AddFieldPropertyMap("name", "Name", CData.SQLFormatEnum.sqlFormatString)
        AddFieldPropertyMap("is_free", "IsFree", CData.SQLFormatEnum.sqlFormatString)
        AddFieldPropertyMap("b_active", "Active", CData.SQLFormatEnum.sqlFormatString)
        AddFieldPropertyMap("dt_stamp", "DateStamp", CData.SQLFormatEnum.sqlFormatDateTime)
        AddFieldPropertyMap("fk_subscriptionfreetype_id", "FreeSubscriptionType", CData.SQLFormatEnum.sqlFormatString)
    End Sub

    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object)
        Me.MasterRelation = masterRelation
    End Function

    Protected Overrides Sub SetForeignObjectExposers()
    End Sub

    Protected Overrides Sub SetChildObjectExposers()
    End Sub

    Public Overrides Sub AddChild(ByVal obj As Object)
    End Sub
End Class

<ElneLiaAttribute()> _
Public Class CSAASSubscriptionUsage
    Inherits CDataEntity

#Region "Constructors"
    Public Sub New()
        ' Binds usage records to the saas_customer_report_subs_usage table. Each record holds the
        ' id of a subscription and the DateUsed it refers to.
        MyBase.New("saas_customer_report_subs_usage", "id", "ID", New CSAASDB("").ConnectionString, True)
    End Sub
#End Region

#Region "Private variables"
    Private mlngSubscriptionID As Long
    Private mobjSubscription As CSAASSubscription
    Private mdtUsage As Date
    Private mdtStamp As Date
#End Region

#Region "Properties"
    Public Property FKSubscriptionID() As Long
        Get
            FKSubscriptionID = mlngSubscriptionID
        End Get
        Set(ByVal Value As Long)
            mlngSubscriptionID = Value
        End Set
    End Property

    ''' <summary>
    ''' Resolves FKSubscriptionID into a CSAASSubscription on first read, and throws with the id in
    ''' the message when GetByID returns False.
    ''' </summary>
    Public ReadOnly Property Subscription() As CSAASSubscription
        Get
            ' A Static local in an instance property lives once per object, so the lookup runs at
            ' most once per CSAASSubscriptionUsage. The flag is set before GetByID, so after a
            ' failed lookup has thrown, later reads skip loading and return Nothing. Changing
            ' FKSubscriptionID after the first read has no effect.
            Static blnLoaded As Boolean
            If Not blnLoaded Then
                blnLoaded = True
                Dim objSubs As New CSAASSubscription
                Dim pblnResult As Boolean
                pblnResult = objSubs.GetByID(Me.FKSubscriptionID)
                If pblnResult Then
                    mobjSubscription = objSubs
                Else
                    Throw New Exception("Invalid subscription id : " & CStr(Me.FKSubscriptionID))
                End If
            End If
            Subscription = mobjSubscription
        End Get
    End Property

    Public Property DateUsed() As Date
        Get
            DateUsed = mdtUsage
        End Get
        Set(ByVal Value As Date)
            mdtUsage = Value
        End Set
    End Property

    Public ReadOnly Property DateStamp() As Date
        Get
            DateStamp = mdtStamp
        End Get
    End Property
    Protected Sub _setreadonlyprop_DateStamp(ByVal dateStamp As Date)
        mdtStamp = dateStamp
    End Sub

#End Region

    Public Overrides Function GetNewInstance() As Object
        Return New CSAASSubscriptionUsage
    End Function

    ''' <summary>
    ''' DateUsed and DateStamp both use the date-and-time format, unlike the package's ValidFrom and
    ''' ValidTo, which use the date format.
    ''' </summary>
    Protected Overrides Sub SetFieldPropertyMappings()
        AddFieldPropertyMap("fk_subscription_id", "FKSubscriptionID", CData.SQLFormatEnum.sqlFormatString)
        AddFieldPropertyMap("usage_date", "DateUsed", CData.SQLFormatEnum.sqlFormatDateTime)
        AddFieldPropertyMap("dt_stamp", "DateStamp", CData.SQLFormatEnum.sqlFormatDateTime)
    End Sub

    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object)
        Me.MasterRelation = masterRelation
    End Function

    Protected Overrides Sub SetForeignObjectExposers()
    End Sub

    Protected Overrides Sub SetChildObjectExposers()
    End Sub

    ''' <summary>
    ''' Usage records expose no children or related objects through the base hooks; Subscription is
    ''' loaded by hand above instead.
    ''' </summary>
    Public Overrides Sub AddChild(ByVal obj As Object)
    End Sub

End Class
