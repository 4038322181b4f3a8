' Holds one price row from saas_productprice: a product, country, currency, subscription unit and
' type, an amount, and the date from which it applies. CSAASProductManager.SetPrice adds a new
' dated row rather than changing one, and readers pick the latest row in effect. Related objects
' are fetched by id on demand, and Currency is the only one kept after loading. A second currency
' column is filled from Dummy_CurrencyID, which falls back to the smallest CSAASCurrency id when
' its field is zero.
Imports FENVELIN
<FENVELIN.ElneLiaAttribute()> Public Class CSAASProductPrice : Inherits CDataEntity
#Region "Declarations"
    Private mlngProductID As String
    Private mlngFKCurrencyID As Long
    Private mobjCurrency As CSAASCurrencyMaster
    Private mlngFKDummyCurrencyID As Long
    Private mlngFKCountryID As Long
    Private mlngSubscriptionUnitID As Long
    Private mlngSubscriptionTypeID As Long
    Private mdblPrice As Double
    Private mdtEffective As Date
    Private mdtStamp As Date

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' The product id is kept as text in mlngProductID and converted with CLng on read and CStr on
    ''' write, so callers see a Long.
    ''' </summary>
    Public Property FKProductID() As Long
        Get
            FKProductID = CLng(mlngProductID)
        End Get
        Set(ByVal Value As Long)
            mlngProductID = CStr(Value)
        End Set
    End Property

    ''' <summary>
    ''' Creates a new CSAASProduct and runs GetByID on every read, keeping nothing between reads;
    ''' Country, SubscriptionUnit and SubscriptionType below work the same way.
    ''' </summary>
    Public ReadOnly Property Product() As CSAASProduct
        Get
            Dim objProduct As New CSAASProduct()
            objProduct.GetByID(FKProductID)
            Product = objProduct
        End Get
    End Property

    Public Property FKCountryID() As Long
        Get
            Return mlngFKCountryID
        End Get
        Set(ByVal Value As Long)
            mlngFKCountryID = Value
        End Set
    End Property

    Public ReadOnly Property Country() As CCountry
        Get
            Dim objCountry As New CCountry
            objCountry.GetByID(FKCountryID)
            Country = objCountry
        End Get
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

            ' Kept after the first successful load. On a failed GetByID the field is cleared
            ' before throwing, so the next read tries again instead of returning an empty
            ' currency.
            If mobjCurrency Is Nothing Then

                mobjCurrency = New CSAASCurrencyMaster

                If mobjCurrency.GetByID(mlngFKCurrencyID) = False Then

                    mobjCurrency = Nothing
                    Throw New Exception("Invalid currency id : " & mlngFKCurrencyID)

                End If
            End If

            Currency = mobjCurrency
        End Get
    End Property

    Public Property FKSubscriptionUnitID() As Long
        Get
            FKSubscriptionUnitID = mlngSubscriptionUnitID
        End Get
        Set(ByVal Value As Long)
            mlngSubscriptionUnitID = Value
        End Set
    End Property

    Public ReadOnly Property SubscriptionUnit() As CSAASSubscriptionUnit
        Get
            Dim objUnit As New CSAASSubscriptionUnit
            objUnit.GetByID(FKSubscriptionUnitID)
            SubscriptionUnit = objUnit
        End Get
    End Property

    Public Property FKSubscriptionTypeID() As Long
        Get
            FKSubscriptionTypeID = mlngSubscriptionTypeID
        End Get
        Set(ByVal Value As Long)
            mlngSubscriptionTypeID = Value
        End Set
    End Property

    Public ReadOnly Property SubscriptionType() As CSAASSubscriptionType
        Get
            Dim objUnit As New CSAASSubscriptionType
            objUnit.GetByID(FKSubscriptionTypeID)
            SubscriptionType = objUnit
        End Get
    End Property

    Public Property Price() As Double
        Get
            Return mdblPrice
        End Get
        Set(ByVal Value As Double)
            mdblPrice = Value
        End Set
    End Property

    Public Property EffectiveDate() As Date
        Get
            EffectiveDate = mdtEffective
        End Get
        Set(ByVal Value As Date)
            mdtEffective = Value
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

#Region "Required Implementations"
    Public Sub New()

        MyBase.New("saas_productprice", "id", "ID", CType(New GARMEFEN.CSAASDB(String.Empty), GARMEFEN.CSAASDB).ConnectionString, True)

        ' Reading Dummy_CurrencyID runs its lazy lookup at construction, so the field already
        ' holds a value before the object is saved or loaded.
        Dim tempCurrencyID As Long = Dummy_CurrencyID()

    End Sub

    Public Overrides Sub AddChild(ByVal obj As Object)
    End Sub

    Public Overrides Function GetNewInstance() As Object
        Return New CSAASProductPrice
    End Function
#End Region

#Region "Overrides"
    Protected Overrides Sub SetChildObjectExposers()
    End Sub


    Public Property Dummy_CurrencyID() As Long
        Get
            ' Zero means unset: the getter then stores CSAASCurrency.GetMinID and returns it,
            ' while a loaded or assigned nonzero value is kept as is.
            If mlngFKDummyCurrencyID = 0 Then

                'Just get the entry with the smallest id.
                Dim objCurrency As New CSAASCurrency
                mlngFKDummyCurrencyID = objCurrency.GetMinID

            End If
            Dummy_CurrencyID = mlngFKDummyCurrencyID
        End Get
        Set(ByVal Value As Long)
            mlngFKDummyCurrencyID = Value

        End Set
    End Property


    Protected Overrides Sub SetFieldPropertyMappings()
        AddFieldPropertyMap("fk_product_id", "FKProductID", CData.SQLFormatEnum.SQL_INTEGER)
        ' FKCurrencyID is stored in fk_currencymaster_id and is the one the price filters compare;
        ' fk_currency_id is written from Dummy_CurrencyID instead.
        AddFieldPropertyMap("fk_currencymaster_id", "FKCurrencyID", CData.SQLFormatEnum.SQL_INTEGER)
        AddFieldPropertyMap("fk_currency_id", "Dummy_CurrencyID", CData.SQLFormatEnum.SQL_INTEGER)
        AddFieldPropertyMap("fk_country_id", "FKCountryID", CData.SQLFormatEnum.SQL_INTEGER)
        AddFieldPropertyMap("fk_subscription_unit_id", "FKSubscriptionUnitID", CData.SQLFormatEnum.SQL_INTEGER)
        AddFieldPropertyMap("fk_subscription_type_id", "FKSubscriptionTypeID", CData.SQLFormatEnum.SQL_INTEGER)
        AddFieldPropertyMap("price", "Price", CData.SQLFormatEnum.SQL_INTEGER)
        AddFieldPropertyMap("effective_date", "EffectiveDate", CData.SQLFormatEnum.SQL_DATE)
        AddFieldPropertyMap("dt_stamp", "DateStamp", CData.SQLFormatEnum.SQL_DATE)
    End Sub

    Protected Overrides Sub SetForeignObjectExposers()

    End Sub

    ''' <summary>
    ''' Called from CSAASProduct.AddChild; besides keeping the master, it sets fk_product_id and
    ''' FKProductID as the column and property that tie the price to its product.
    ''' </summary>
    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
        Me.MasterRelation = masterRelation
        ForeignKey = "fk_product_id"
        ForeignKeyProperty = "fkProductID"
    End Function
#End Region

End Class
