' Represents one line of a sale in table saas_salesitems: the product sold, the number and kind of
' units, the prices and the free flags. CSAASSale.AddChild hands each item to
' SetMasterRelationShip, which names fk_sales_id and FkSaleId as the link to the sale, and
' CSAASSale.Pay reads SubscriptionUnit, SaleUnits, Product and the free fields to build a
' subscription. Product and subscription package are checked by lookup, while the sale is loaded
' lazily from FkSaleId.
Imports FENVELIN

<FENVELIN.ElneLiaAttribute()> _
Public Class CSAASSaleItem
    Inherits CDataEntity


    Private mlngId As Long
    Private mlngFkSaleId As Long
    ''' <summary>
    ''' Loaded on first read of Sale and then kept.
    ''' </summary>
    Private mobjSale As CSAASSale
    Private mlngFkSubscriptionPackageId As Nullable(Of Long)
    Private mobjSubscriptionPackage As CSAASSubscriptionPackage
    Private mlngProductId As Long
    Private mobjProduct As CSAASProduct
    Private mdblLinePrice As Double
    Private mdblUnitPrice As Double
    Private mdtStamp As Date
    Private mlngFKSubscriptionUnitID As CSAASSubscriptionUnit.SubscriptionUnitEnum
    Private mlngFreeSubscriptionTypeID As Nullable(Of CSAASFreeSubscriptionType.FreeSubscriptionTypeEnum)
    Private mlngSaleUnits As Long
    Private mblnIsFree As Boolean

    Public Sub New()
        MyBase.New("saas_salesitems", "id", "ID", New CSAASDB("").ConnectionString, True)
    End Sub


    Public Property FkSaleId() As Long
        Get
            Return mlngFkSaleId
        End Get
        Set(ByVal Value As Long)
            mlngFkSaleId = Value
        End Set
    End Property

    ''' <summary>
    ''' The first read loads the sale for mlngFkSaleId and caches it whatever GetByID returns, so an
    ''' unknown id yields an unfilled sale rather than an error.
    ''' </summary>
    Public ReadOnly Property Sale() As CSAASSale
        Get
            If mobjSale Is Nothing Then
                Dim lo_sale As New CSAASSale
                lo_sale.GetByID(mlngFkSaleId)
                mobjSale = lo_sale
            End If
            Return mobjSale
        End Get
    End Property

    Public Property FkProductId() As Long
        Get
            Return mlngProductId
        End Get
        Set(ByVal Value As Long)
            ' An unknown product id throws and leaves both the id and Product unchanged; a valid
            ' one stores both, which Pay needs for Product.ReportID.
            Dim lo_product As New CSAASProduct
            If lo_product.GetByID(value) Then
                mlngProductId = Value
                mobjProduct = lo_product
            Else
                Throw New Exception("Invalid Product ID: " & Value)
            End If

        End Set
    End Property

    Public ReadOnly Property Product() As CSAASProduct
        Get
            Return mobjProduct
        End Get
    End Property

    Public Property FkSubscriptionPackageId() As Nullable(Of Long)
        Get
            Return mlngFkSubscriptionPackageId
        End Get
        Set(ByVal Value As Nullable(Of Long))
            mlngFkSubscriptionPackageId = Value
        End Set
    End Property

    Public ReadOnly Property SubscriptionPackage() As CSAASSubscriptionPackage
        Get
            ' Reading Value on the nullable id throws InvalidOperationException when no package id
            ' is set; a set but unknown id throws the exception below instead.
            If mobjSubscriptionPackage Is Nothing Then
                Dim lo_subscriptionpackage As New CSAASSubscriptionPackage
                If Not lo_subscriptionpackage.GetByID(mlngFkSubscriptionPackageId.Value) Then
                    Throw New Exception("Invalid subscription package id : " & mlngFkSubscriptionPackageId)
                End If
                mobjSubscriptionPackage = lo_subscriptionpackage
            End If
            Return mobjSubscriptionPackage
        End Get
    End Property


    Public Property LinePrice() As Double
        Get
            Return mdblLinePrice
        End Get
        Set(ByVal Value As Double)
            mdblLinePrice = Value
        End Set
    End Property

    Public Property UnitPrice() As Double
        Get
            Return mdblUnitPrice
        End Get
        Set(ByVal Value As Double)
            mdblUnitPrice = Value
        End Set
    End Property

    Public Property SubscriptionUnit() As CSAASSubscriptionUnit.SubscriptionUnitEnum
        Get
            Return mlngFKSubscriptionUnitID
        End Get
        Set(ByVal Value As CSAASSubscriptionUnit.SubscriptionUnitEnum)
            mlngFKSubscriptionUnitID = Value
        End Set
    End Property

    ''' <summary>
    ''' Count of SubscriptionUnit units; Pay uses it as the day, month or year count, or as the
    ''' number of uses.
    ''' </summary>
    Public Property SaleUnits() As Long
        Get
            Return mlngSaleUnits
        End Get
        Set(ByVal Value As Long)
            mlngSaleUnits = Value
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
    ''' Copied to the subscription by Pay; separate from CSAASSale.IsFree, which reads the sale
    ''' status.
    ''' </summary>
    Public Property IsFree() As Boolean
        Get
            Return mblnIsFree
        End Get
        Set(ByVal Value As Boolean)
            mblnIsFree = Value
        End Set
    End Property

    Public ReadOnly Property DateStamp() As Date
        Get
            Return mdtStamp
        End Get
    End Property

    Protected Sub _setreadonlyprop_DateStamp(ByVal dateStamp As Date)
        mdtStamp = dateStamp
    End Sub

    Public Overrides Function GetNewInstance() As Object
        Return New CSAASSaleItem
    End Function

   
    ''' <summary>
    ''' Pairs each saas_salesitems column with a property and SQL format; fk_sales_id carries the
    ''' FkSaleId that links the item to its sale.
    ''' </summary>
    Protected Overrides Sub SetFieldPropertyMappings()


        AddFieldPropertyMap("fk_sales_id", "FkSaleId", CData.SQLFormatEnum.eLong)
        AddFieldPropertyMap("fk_product_id", "FkProductId", CData.SQLFormatEnum.eLong)
        AddFieldPropertyMap("fk_subscriptionpackage_id", "FkSubscriptionPackageId", CData.SQLFormatEnum.eLong)
        AddFieldPropertyMap("fk_subscription_unit_id", "SubscriptionUnit", CData.SQLFormatEnum.eLong)
        AddFieldPropertyMap("sale_units", "SaleUnits", CData.SQLFormatEnum.eLong)
        AddFieldPropertyMap("line_price", "LinePrice", CData.SQLFormatEnum.eLong)
        AddFieldPropertyMap("price_per_unit", "UnitPrice", CData.SQLFormatEnum.eLong)
        AddFieldPropertyMap("fk_subscriptionfreetype_id", "FreeSubscriptionType", CData.SQLFormatEnum.eLong)
        AddFieldPropertyMap("is_free", "IsFree", CData.SQLFormatEnum.eString)
        AddFieldPropertyMap("dt_stamp", "DateStamp", CData.SQLFormatEnum.eDate)
    End Sub


    ''' <summary>
    ''' Called from CSAASSale.AddChild; besides storing the master it names the column and property
    ''' that link the item to its sale.
    ''' </summary>
    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
        Me.MasterRelation = masterRelation
        ForeignKey = "fk_sales_id"
        ForeignKeyProperty = "FkSaleId"
    End Function

    Protected Overrides Sub SetForeignObjectExposers()
        ' Exposes Product through FkProductId for editing in a dialog.
        AddForeignObjectExposer("FkProductId", "Product", GUIEditMethodEnum.eEditDialog, New CSAASProduct)
    End Sub

    Protected Overrides Sub SetChildObjectExposers()


    End Sub

    ''' <summary>
    ''' Does nothing, so any object passed in is ignored without error.
    ''' </summary>
    Public Overrides Sub AddChild(ByVal obj As Object)

    End Sub
End Class
