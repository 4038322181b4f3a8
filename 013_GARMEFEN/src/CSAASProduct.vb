' Represents a sellable product stored in saas_product, linked to one report through fk_report_id
' and holding its prices as children. The default CurrentPrice property narrows CSAASProductPrice
' rows by product, unit, type, country and the country's site currency, then picks the latest one
' already in effect. GetListOfForSystemType reaches products indirectly: it first asks CSAASReport
' for the reports of a system type, then filters products on those report ids. AddChild accepts
' only price objects and registers them both in Prices and in the base class child collection.
Imports FENVELIN
Imports GARMEFEN.ALUIFACE
Imports System.Collections
<ALGUIEditableDataEntity("Product"), FENVELIN.ElneLiaAttribute()> _
 Public Class CSAASProduct : Inherits CDataEntity

#Region "Declarations"
    Private mstrName As String
    Private mstrDescription As String
    Private mstrVisualHTMLTag As String
    Private mdtStamp As Date
    Private mlngReportID As Long
    Private mobjReport As CSAASReport
    '***************************************************************
    'dont make these collections into typed lists. 
    'It should remain as ArrayList as the underlying superclass uses arraylists to manipulate objects.
    Private mlstPrices As New ArrayList
    Private mblnActive As Boolean
    Public Property Name() As String
        Get
            Name = mstrName
        End Get
        Set(ByVal Value As String)
            mstrName = Value
        End Set
    End Property

    Public Property Description() As String
        Get
            Description = mstrDescription
        End Get
        Set(ByVal Value As String)
            mstrDescription = Value
        End Set
    End Property

    Public Property VisualHTMLTag() As String
        Get
            VisualHTMLTag = mstrVisualHTMLTag
        End Get
        Set(ByVal Value As String)
            mstrVisualHTMLTag = Value
        End Set
    End Property

    Public Property ReportID() As Long
        Get
            ReportID = mlngReportID
        End Get
        Set(ByVal Value As Long)
            mlngReportID = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads the report whose id is ReportID and throws with that id in the message when GetByID
    ''' returns False, rather than returning an empty report.
    ''' </summary>
    Public ReadOnly Property Report() As CSAASReport
        Get
            Static _loaded_Report As Boolean
            If Not _loaded_Report Then
                'load the report
                Dim objReport As New CSAASReport("")
                If objReport.GetByID(ReportID) Then
                    mobjReport = objReport
                Else
                    Throw New Exception("Invalid report id : " & ReportID)
                End If
            End If

            Return mobjReport
        End Get
    End Property

    ''' <summary>
    ''' outputs products that are available fo a certain system type (module)
    ''' </summary>
    ''' <param name="systemTypeID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetListOfForSystemType(ByVal systemTypeID As Long) As ArrayList
        Dim lstProducts As New ArrayList
        Dim lstReports As ArrayList
        Dim objReport As New CSAASReport("")
        lstReports = objReport.GetListOfForSystemType(systemTypeID)

        ' When the system type has no reports, an empty list is returned and no product filter is
        ' built from an empty id list.
        If lstReports.Count > 0 Then
            'extract report ids
            Dim lstReportIDs As New ArrayList
            For Each objRepo As CSAASReport In lstReports
                lstReportIDs.Add(objRepo.ID)
            Next

            'extract the products for the reports
            Dim flt As CDataEntityFilter = GetNewFilter()
            ' Keeps products whose ReportID is IN the collected ids; with reports 4 and 9
            ' collected, a product with fk_report_id 9 is returned.
            flt.AddExpression( _
                Nothing, _
                New CDataEntityProperty("ReportID"), _
                New CDEExprOperator(CDEExprOperator.Types.IN_LIST), _
                lstReportIDs)

            lstProducts = GetListOf(flt)
        End If

        Return lstProducts
    End Function

    ''' <summary>
    ''' Default property, so a product can be indexed as product(countryID, unit, type). Returns
    ''' Nothing when no price row matches, or when every matching row is dated in the future.
    ''' </summary>
    Default Public ReadOnly Property CurrentPrice( _
        ByVal countryID As Long, _
        ByVal subscriptionUnitID As CSAASSubscriptionUnit.SubscriptionUnitEnum, _
        ByVal subscriptionTypeID As CSAASSubscriptionType.SubscriptionTypeEnum _
    ) As CSAASProductPrice
        Get
            ' The country is loaded only to read its SiteCurrency, which fixes the currency of the
            ' prices searched.
            Dim objCountry As New CCountry()
            objCountry.GetByID(countryID)

            Dim objRetPrice As CSAASProductPrice = Nothing

            Dim fltPrice As CDataEntityFilter
            Dim tmpPrice As New CSAASProductPrice

            'get the most up to date price for this configuration
            fltPrice = tmpPrice.GetNewFilter()
            ' All five expressions are joined with AND, so a row must match product, unit, type,
            ' country and currency at once.
            fltPrice.AddExpression _
                (Nothing, _
                 New CDataEntityProperty("FKProductID"), _
                 New CDEExprOperator(CDEExprOperator.Types.EQUAL), _
                 ID _
             )

            fltPrice.AddExpression _
                (New CDEExprJoiner(CDEExprJoiner.Types.AndJ), _
                 New CDataEntityProperty("FKSubscriptionUnitID"), _
                 New CDEExprOperator(CDEExprOperator.Types.EQUAL), _
                 CLng(subscriptionUnitID) _
             )

            fltPrice.AddExpression _
                (New CDEExprJoiner(CDEExprJoiner.Types.AndJ), _
                 New CDataEntityProperty("FKSubscriptionTypeID"), _
                 New CDEExprOperator(CDEExprOperator.Types.EQUAL), _
                 CLng(subscriptionTypeID) _
             )

            fltPrice.AddExpression _
                (New CDEExprJoiner(CDEExprJoiner.Types.AndJ), _
                 New CDataEntityProperty("FKCountryID"), _
                 New CDEExprOperator(CDEExprOperator.Types.EQUAL), _
                 countryID _
             )

            fltPrice.AddExpression _
                (New CDEExprJoiner(CDEExprJoiner.Types.AndJ), _
                 New CDataEntityProperty("FKCurrencyID"), _
                 New CDEExprOperator(CDEExprOperator.Types.EQUAL), _
                 objCountry.SiteCurrency.ID _
             )

            Dim coll As ArrayList = tmpPrice.GetListOf(fltPrice)
            If coll.Count = 0 Then
                Return Nothing
            Else
                objRetPrice = CType(coll(0), CSAASProductPrice)
            End If

            ' Starts from the first row's date and scans every row. A row replaces the choice when
            ' it is later than the chosen one but already past, or when the chosen one is still in
            ' the future and this row is past. Example with Now in June and rows Dec, Jan, Mar in
            ' that order: Dec is taken first, Jan replaces it by the second rule, and Mar replaces
            ' Jan by the first rule, giving Mar. Rows with equal dates keep the earlier one in
            ' list order.
            Dim dtEffective As Date = CDate(coll(0).EffectiveDate)
            For Each objPrice As CSAASProductPrice In coll
                If objPrice.EffectiveDate > dtEffective And _
                    objPrice.EffectiveDate < Now() _
                    Then
                    objRetPrice = objPrice
                    dtEffective = objPrice.EffectiveDate
                ElseIf dtEffective > Now() And objPrice.EffectiveDate < Now() Then
                    objRetPrice = objPrice
                    dtEffective = objPrice.EffectiveDate
                End If
            Next

            ' True only when no row had a date before Now, for example a single row dated next
            ' month, so no price is in effect yet.
            If dtEffective > Now() Then
                objRetPrice = Nothing
            End If

            Return objRetPrice
        End Get
    End Property

    Public Property Active() As Boolean
        Get
            Return mblnActive
        End Get
        Set(ByVal Value As Boolean)
            mblnActive = Value
        End Set
    End Property


    Public ReadOnly Property DateStamp() As Date
        Get
            DateStamp = mdtStamp
        End Get
    End Property

    ''' <summary>
    ''' DateStamp has no setter although dt_stamp is mapped to it; this protected method is the only
    ''' code here that writes mdtStamp.
    ''' </summary>
    Protected Sub _setreadonlyprop_DateStamp(ByVal dateStamp As Date)
        mdtStamp = dateStamp
    End Sub

    ''' <summary>
    ''' Returns the field itself, so changes made through it affect the product; AddChild is what
    ''' fills it.
    ''' </summary>
    Public ReadOnly Property Prices() As ArrayList
        Get
            Return mlstPrices
        End Get
    End Property

#End Region

#Region "Required Properties"
    Public Sub New()

        MyBase.New("saas_product", "id", "ID", CType(New GARMEFEN.CSAASDB(String.Empty), GARMEFEN.CSAASDB).ConnectionString, True)

    End Sub

#End Region

#Region "Public Methods"
    Public Overrides Sub AddChild(obj As Object)
        ' Only CSAASProductPrice is accepted. Its SetMasterRelationShip sets fk_product_id as the
        ' foreign key before the price is stored both in Prices and in the base class's
        ' mclnChildren. Any other type throws with the object's ToString in the message.
        If TypeOf obj Is CSAASProductPrice Then
            obj.SetMasterRelationShip(Me)
            mlstPrices.Add(obj)
            mclnChildren.Add(obj)
        Else
            Throw New Exception("Can't add this type of object " & obj.ToString())
        End If
    End Sub

    Public Overrides Function GetNewInstance() As Object
        Return New CSAASProduct
    End Function
#End Region

#Region "Overrides"
    Protected Overrides Sub SetChildObjectExposers()
    End Sub


    Protected Overrides Sub SetFieldPropertyMappings()
        AddFieldPropertyMap("name", "Name", CData.SQLFormatEnum.SQL_TEXT)
        AddFieldPropertyMap("description", "Description", CData.SQLFormatEnum.SQL_TEXT)
        AddFieldPropertyMap("visual_htmltag", "VisualHTMLTag", CData.SQLFormatEnum.SQL_TEXT)
        AddFieldPropertyMap("fk_report_id", "ReportID", CData.SQLFormatEnum.SQL_INTEGER)
        AddFieldPropertyMap("dt_stamp", "DateStamp", CData.SQLFormatEnum.SQL_DATE)
        AddFieldPropertyMap("b_active", "Active", CData.SQLFormatEnum.SQL_TEXT)
    End Sub

    Protected Overrides Sub SetForeignObjectExposers()
    End Sub

    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object

    End Function
#End Region


End Class
