' Provides subscription queries and sale-to-subscription conversion for the SaaS product catalogue
' by building CDataEntityFilter expression trees and passing them to GetListOf on a blank entity.
' Some list methods build on others. The buyable-product list starts from all active products and
' removes those the customer already holds through an active subscription. The free-trial package
' list starts from the active packages and removes those ruled out by the customer's active
' subscriptions or past free trials. The DataTable builders flatten these lists into rows of
' product, report, group and price or trial columns. Every member except the constructor and the
' sale-conversion helper is Shared, and nothing is stored between calls.
Imports FENVELIN
Imports GARMEFEN.Evdavia.SAAS
Public Class CSAASSubscriptionManager
    ''' <summary>
    ''' CompleteFreeSale uses an instance only because FreeSaleItemsToSubscriptionItems is a private
    ''' instance method.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Passes -1, which the overload below treats as no customer restriction.
    ''' </summary>
    Public Shared Function GetActiveSubscriptionList() As ArrayList
        Return GetActiveSubscriptionList(-1)
    End Function
    ''' <summary>
    ''' The filter is (unit in the fixed list AND ValidTo &gt;= today) OR (unit is uses AND
    ''' UsageCount &lt; ValidForUses). A customerID other than -1 adds an outer condition on
    ''' FKCustomerID.
    ''' </summary>
    Public Shared Function GetActiveSubscriptionList(ByVal customerID As Int64) As ArrayList
        Dim l As New ArrayList
        Dim lSalesObjectList As New ArrayList
        Dim sub1 As CSAASSubscription
        Dim subFilter As CDataEntityFilter
        Dim se1 As CDEExprList
        Dim se2 As CDEExprList
        sub1 = New CSAASSubscription
        subFilter = sub1.GetNewFilter
        ' Codes for the time-based subscription units that the first branch checks against
        ' ValidTo.
        lSalesObjectList.Add(1L)
        lSalesObjectList.Add(2L)
        lSalesObjectList.Add(3L)
        se1 = New CDEExprList
        se2 = New CDEExprList
        se1.AddExpression(Nothing, New CDataEntityProperty("SubscriptionUnit"), New CDEExprOperator(CDEExprOperator.Types.eIn), lSalesObjectList)
        ' Now.Date is midnight today, so a subscription whose ValidTo falls at any time today
        ' still counts as active. For example, ValidTo at 15:00 today is >= today 00:00.
        se1.AddExpression(New CDEExprJoiner(CDEExprJoiner.Types.eJAND), New CDataEntityProperty("ValidTo"), New CDEExprOperator(CDEExprOperator.Types.eGreaterThanOrEqualTo), Now.Date)
        se2.AddExpression(Nothing, New CDataEntityProperty("SubscriptionUnit"), New CDEExprOperator(CDEExprOperator.Types.eIs), CSAASSubscriptionUnit.SubscriptionUnitEnum.eUses)
        ' Compares two columns of the same row rather than a constant. A uses subscription with
        ' ValidForUses 5 stays active through UsageCount 4.
        se2.AddExpression(New CDEExprJoiner(CDEExprJoiner.Types.eJAND), New CDataEntityProperty("UsageCount"), New CDEExprOperator(CDEExprOperator.Types.eLessThan), New CDataEntityProperty("ValidForUses"))
        ' With no customer, the two branches go straight into the filter joined by OR.
        If customerID = -1 Then
            subFilter.AddInnerExpressionList(Nothing, se1)
            subFilter.AddInnerExpressionList(New CDEExprJoiner(CDEExprJoiner.Types.eJOR), se2)
        Else
            subFilter.AddExpression(Nothing, New CDataEntityProperty("FKCustomerID"), New CDEExprOperator(CDEExprOperator.Types.eIs), customerID)
            Dim seCust As CDEExprList
            seCust = New CDEExprList
            ' The OR pair is wrapped in its own inner list so that the AND on FKCustomerID applies
            ' to both branches and the OR does not escape the grouping.
            seCust.AddInnerExpressionList(Nothing, se1)
            seCust.AddInnerExpressionList(New CDEExprJoiner(CDEExprJoiner.Types.eJOR), se2)
            subFilter.AddInnerExpressionList(New CDEExprJoiner(CDEExprJoiner.Types.eJAND), seCust)
        End If

        ' The blank sub1 only supplies the entity type for the filter and the query.
        Return sub1.GetListOf(subFilter)
    End Function

    ''' <summary>
    ''' Mirrors GetActiveSubscriptionList with each comparison inverted, so a subscription is
    ''' returned here exactly when the active query would skip it because of ValidTo or usage. Pass
    ''' -1 to cover every customer, since there is no parameterless overload.
    ''' </summary>
    Public Shared Function GetExpiredSubscriptionList(ByVal customerID As Int64) As ArrayList
        Dim l As New ArrayList
        Dim lSalesObjectList As New ArrayList
        Dim sub1 As CSAASSubscription
        Dim subFilter As CDataEntityFilter
        Dim se1 As CDEExprList
        Dim se2 As CDEExprList
        sub1 = New CSAASSubscription
        subFilter = sub1.GetNewFilter
        lSalesObjectList.Add(1L)
        lSalesObjectList.Add(2L)
        lSalesObjectList.Add(3L)
        se1 = New CDEExprList
        se2 = New CDEExprList
        se1.AddExpression(Nothing, New CDataEntityProperty("SubscriptionUnit"), New CDEExprOperator(CDEExprOperator.Types.eIn), lSalesObjectList)
        ' The comparison is strictly less than midnight today, so a subscription whose ValidTo is
        ' today is not yet expired.
        se1.AddExpression(New CDEExprJoiner(CDEExprJoiner.Types.eJAND), New CDataEntityProperty("ValidTo"), New CDEExprOperator(CDEExprOperator.Types.eLessThan), Now.Date)
        se2.AddExpression(Nothing, New CDataEntityProperty("SubscriptionUnit"), New CDEExprOperator(CDEExprOperator.Types.eIs), CSAASSubscriptionUnit.SubscriptionUnitEnum.eUses)
        ' A uses subscription counts as expired once UsageCount reaches ValidForUses. With
        ' ValidForUses 5, it expires at UsageCount 5.
        se2.AddExpression(New CDEExprJoiner(CDEExprJoiner.Types.eJAND), New CDataEntityProperty("UsageCount"), New CDEExprOperator(CDEExprOperator.Types.eGreaterThanOrEqualTo), New CDataEntityProperty("ValidForUses"))

        ' The grouping follows the same pattern as the active query, so the OR stays inside the
        ' customer condition.
        If customerID = -1 Then
            subFilter.AddInnerExpressionList(Nothing, se1)
            subFilter.AddInnerExpressionList(New CDEExprJoiner(CDEExprJoiner.Types.eJOR), se2)
        Else
            subFilter.AddExpression(Nothing, New CDataEntityProperty("FKCustomerID"), New CDEExprOperator(CDEExprOperator.Types.eIs), customerID)
            Dim seCust As CDEExprList
            seCust = New CDEExprList
            seCust.AddInnerExpressionList(Nothing, se1)
            seCust.AddInnerExpressionList(New CDEExprJoiner(CDEExprJoiner.Types.eJOR), se2)
            subFilter.AddInnerExpressionList(New CDEExprJoiner(CDEExprJoiner.Types.eJAND), seCust)
        End If

        Return sub1.GetListOf(subFilter)
    End Function

    ''' <summary>
    ''' Creates and saves one subscription for each sale item. The subscription copies the customer
    ''' and sale from the sale and the product, report, units and free flags from the item.
    ''' </summary>
    Private Sub FreeSaleItemsToSubscriptionItems(ByVal saleObject As CSAASSale)
        Dim si1 As CSAASSaleItem
        For Each si1 In saleObject.SalesItems
            Dim s1 As CSAASSubscription
            s1 = New CSAASSubscription
            s1.FKCustomerID = saleObject.FKCustomerID
            s1.FKPaymentID = Nothing
            s1.FkProductId = si1.FkProductId
            s1.FKReportID = si1.Product.ReportID
            s1.FkSaleID = saleObject.ID
            s1.SubscriptionUnit = si1.SubscriptionUnit
            s1.SubscriptionUnits = si1.SaleUnits
            s1.FreeSubscriptionType = si1.FreeSubscriptionType
            s1.IsFree = si1.IsFree
            ' Uses-based subscriptions get a use allowance equal to SaleUnits and no date range.
            If si1.SubscriptionUnit = CSAASSubscriptionUnit.SubscriptionUnitEnum.eUses Then
                s1.ValidForUses = si1.SaleUnits
                'End Date will be set when the user uses the subscription
            End If
            ' Time-based units start now and end SaleUnits periods later. For example, month with
            ' SaleUnits 3 sets ValidTo to three months after ValidFrom. DateAdd clamps the day at
            ' month end, so the 31st plus one month gives the last day of the next month.
            If si1.SubscriptionUnit = CSAASSubscriptionUnit.SubscriptionUnitEnum.eMonth Then
                s1.ValidFrom = Now
                s1.ValidTo = DateAdd(DateInterval.Month, si1.SaleUnits, s1.ValidFrom)
            End If
            If si1.SubscriptionUnit = CSAASSubscriptionUnit.SubscriptionUnitEnum.eDay Then
                s1.ValidFrom = Now
                s1.ValidTo = DateAdd(DateInterval.Day, si1.SaleUnits, s1.ValidFrom)
            End If
            If si1.SubscriptionUnit = CSAASSubscriptionUnit.SubscriptionUnitEnum.eYear Then
                s1.ValidFrom = Now
                s1.ValidTo = DateAdd(DateInterval.Year, si1.SaleUnits, s1.ValidFrom)
            End If
            ' A unit other than uses, month, day or year leaves ValidFrom and ValidTo unset before
            ' saving.
            s1.Save()
        Next
    End Sub

    ''' <summary>
    ''' Loads the sale and throws if the ID does not exist. Otherwise it stamps the completion date,
    ''' saves the sale, and then creates the subscriptions.
    ''' </summary>
    Public Shared Sub CompleteFreeSale(ByVal saleID As Int64)
        Dim s1 As CSAASSale
        Dim sm1 As CSAASSubscriptionManager
        s1 = New CSAASSale
        If Not s1.GetByID(saleID) Then Throw New Exception("Invalid sale id : " & saleID)
        sm1 = New CSAASSubscriptionManager
        ' The sale is saved before any subscription. If a subscription save throws, the sale stays
        ' stamped and only the earlier items have subscriptions.
        s1.CompleteOrPaymentDate = Now
        s1.Save()
        sm1.FreeSaleItemsToSubscriptionItems(s1)
    End Sub
    ''' <summary>
    ''' Throws if the ID does not exist. Otherwise it leaves the usage update to the subscription's
    ''' own Use method.
    ''' </summary>
    Public Shared Sub UseSubscription(ByVal subscriptionID As Int64)
        Dim s1 As CSAASSubscription
        s1 = New CSAASSubscription
        If Not s1.GetByID(subscriptionID) Then Throw New Exception("Invalid subscription ID for UseSubscription")
        s1.Use()
    End Sub

    ''' <summary>
    ''' Builds one row per active buyable product with its three per-country prices. A product is
    ''' left out entirely if any of its available prices is zero. For example, a zero per-use price
    ''' with a non-zero monthly price still drops the row.
    ''' </summary>
    Public Shared Function GetBuyableProductTable(ByVal customerID As Int64) As DataTable
        Dim dt1 As New DataTable
        Dim lBuyableList As ArrayList
        Dim p1 As CSAASProduct
        Dim pp1 As CSAASProductPrice = Nothing
        Dim pp2 As CSAASProductPrice = Nothing
        Dim pp3 As CSAASProductPrice = Nothing
        Dim lActiveSubscriptionList As ArrayList
        Dim c1 As New CSAASCustomer("")
        c1.GetByID(customerID)
        ' The customer is loaded without checking the GetByID result, so this line dereferences
        ' its country and currency.
        Dim currencyName As String = c1.CustomerCountry.SiteCurrency.Description
        lBuyableList = GetBuyableProductList(customerID)
        dt1.Columns.Add(New DataColumn("ProductID", GetType(Int64)))
        dt1.Columns.Add(New DataColumn("ReportID", GetType(Int64)))
        dt1.Columns.Add(New DataColumn("PackageID", GetType(Int64)))
        dt1.Columns.Add(New DataColumn("GroupName", GetType(String)))
        dt1.Columns.Add(New DataColumn("ProductName", GetType(String)))
        dt1.Columns.Add(New DataColumn("ReportName", GetType(String)))
        dt1.Columns.Add(New DataColumn("OnceOff_Uses", GetType(Boolean)))
        dt1.Columns.Add(New DataColumn("OnceOff_Uses_PricePerUse", GetType(Double)))

        dt1.Columns.Add(New DataColumn("OnceOff_Monthly", GetType(Boolean)))
        dt1.Columns.Add(New DataColumn("OnceOff_Monthly_PricePerMonth", GetType(Double)))

        dt1.Columns.Add(New DataColumn("Recurring_Monthly", GetType(Boolean)))
        dt1.Columns.Add(New DataColumn("Recurring_Monthly_PricePerMonth", GetType(Double)))
        Dim isFree As Boolean
        Dim dr1 As DataRow

        ' GetBuyableProductList can return inactive products on its SQL path, so the Active check
        ' here keeps them out of the table.
        For Each p1 In lBuyableList
            isFree = False
            If Not p1.Active Then Continue For
            ' The product's default indexed property looks up a price by country, unit and
            ' subscription type. A missing combination yields Nothing, and the matching column
            ' becomes DBNull.
            pp1 = p1(c1.CustomerCountry.ID, CSAASSubscriptionUnit.SubscriptionUnitEnum.eUses, CSAASSubscriptionType.SubscriptionTypeEnum.eOnceOff)
            pp2 = p1(c1.CustomerCountryId, CSAASSubscriptionUnit.SubscriptionUnitEnum.eMonth, CSAASSubscriptionType.SubscriptionTypeEnum.eOnceOff)
            pp3 = p1(c1.CustomerCountryId, CSAASSubscriptionUnit.SubscriptionUnitEnum.eMonth, CSAASSubscriptionType.SubscriptionTypeEnum.eRecurring)

            dr1 = dt1.NewRow
            dr1("ProductID") = p1.ID
            dr1("PackageID") = DBNull.Value
            dr1("ProductName") = p1.Name
            dr1("ReportID") = p1.ReportID
            dr1("ReportName") = p1.Report.Name
            dr1("GroupName") = p1.Report.Group.Name
            ' isFree is reset for each product and set by any zero price among the three lookups.
            If Not pp1 Is Nothing Then
                dr1("OnceOff_Uses_PricePerUse") = pp1.Price
                If pp1.Price = 0 Then
                    isFree = True
                End If
            Else
                dr1("OnceOff_Uses_PricePerUse") = DBNull.Value
            End If

            If Not pp2 Is Nothing Then
                dr1("OnceOff_Monthly_PricePerMonth") = pp2.Price
                If pp2.Price = 0 Then
                    isFree = True
                End If
            Else
                dr1("OnceOff_Monthly_PricePerMonth") = DBNull.Value
            End If

            If Not pp3 Is Nothing Then
                dr1("Recurring_Monthly_PricePerMonth") = pp3.Price
                If pp3.Price = 0 Then
                    isFree = True
                End If
            Else
                dr1("Recurring_Monthly_PricePerMonth") = DBNull.Value
            End If

            ' The row was created with NewRow but is only attached when no price is zero, so
            ' skipped rows never reach the table.
            If Not isFree Then
                dt1.Rows.Add(dr1)
            End If
        Next
        Return dt1
    End Function

    ''' <summary>
    ''' Lists every package from GetActiveSubscriptionPackageList whose product is active, with
    ''' descriptive columns. FreeTrial and FreeTrialDesc are filled only for free-trial packages.
    ''' </summary>
    Public Shared Function GetFreeTrialProductTableForCountry(ByVal countryID As Int64) As DataTable
        Dim dt1 As New DataTable
        Dim lBuyableList As ArrayList
        Dim spl1 As New List(Of CSAASSubscriptionPackage)
        Dim c1 As New CCountry
        c1.GetByID(countryID)
        lBuyableList = GetActiveSubscriptionPackageList(countryID)
        dt1.Columns.Add(New DataColumn("ProductID", GetType(Int64)))
        dt1.Columns.Add(New DataColumn("ReportID", GetType(Int64)))
        dt1.Columns.Add(New DataColumn("PackageID", GetType(Int64)))
        dt1.Columns.Add(New DataColumn("GroupName", GetType(String)))
        dt1.Columns.Add(New DataColumn("ProductName", GetType(String)))
        dt1.Columns.Add(New DataColumn("ReportName", GetType(String)))
        dt1.Columns.Add(New DataColumn("FreeTrial", GetType(Boolean)))
        dt1.Columns.Add(New DataColumn("FreeTrialDesc", GetType(String)))
        dt1.Columns.Add(New DataColumn("ProductDescription", GetType(String)))
        dt1.Columns.Add(New DataColumn("ProductVisualHTMLTag", GetType(String)))

        Dim spkg As CSAASSubscriptionPackage

        Dim dr1 As DataRow

        ' Each package produces at most one row, and the product, report and group names are
        ' reached through the package's navigation properties.
        For Each spkg In lBuyableList
            If Not spkg.Product.Active Then Continue For
            dr1 = dt1.NewRow
            dr1("ProductID") = spkg.FKProductID
            dr1("PackageID") = spkg.ID
            dr1("ProductName") = spkg.Product.Name
            dr1("ReportID") = spkg.FKReportID
            dr1("ReportName") = spkg.Product.Report.Name
            dr1("GroupName") = spkg.Product.Report.Group.Name
            dr1("ProductDescription") = spkg.Product.Description
            dr1("ProductVisualHTMLTag") = spkg.Product.VisualHTMLTag
            ' Both conditions must hold. Otherwise FreeTrial and FreeTrialDesc stay DBNull instead
            ' of False or an empty string.
            If spkg.IsFree And spkg.FreeSubscriptionType = CSAASFreeSubscriptionType.FreeSubscriptionTypeEnum.eFreeTrial Then
                dr1("FreeTrial") = True
                dr1("FreeTrialDesc") = spkg.Name
            End If
            dt1.Rows.Add(dr1)
        Next
        Return dt1
    End Function

    ''' <summary>
    ''' Same row shape as the country version without the description columns, but the package list
    ''' is narrowed to those this customer may still subscribe to.
    ''' </summary>
    Public Shared Function GetFreeTrialProductTable(ByVal customerID As Int64) As DataTable
        Dim dt1 As New DataTable
        Dim lBuyableList As ArrayList
        Dim spl1 As New List(Of CSAASSubscriptionPackage)
        Dim c1 As New CSAASCustomer("")
        c1.GetByID(customerID)
        Dim currencyName As String = c1.CustomerCountry.SiteCurrency.Description
        ' That call throws for an unknown customer ID.
        lBuyableList = GetSubscribableFreeTrialPackageList(customerID)
        dt1.Columns.Add(New DataColumn("ProductID", GetType(Int64)))
        dt1.Columns.Add(New DataColumn("ReportID", GetType(Int64)))
        dt1.Columns.Add(New DataColumn("PackageID", GetType(Int64)))
        dt1.Columns.Add(New DataColumn("GroupName", GetType(String)))
        dt1.Columns.Add(New DataColumn("ProductName", GetType(String)))
        dt1.Columns.Add(New DataColumn("ReportName", GetType(String)))
        dt1.Columns.Add(New DataColumn("FreeTrial", GetType(Boolean)))
        dt1.Columns.Add(New DataColumn("FreeTrialDesc", GetType(String)))
        Dim spkg As CSAASSubscriptionPackage

        Dim dr1 As DataRow

        For Each spkg In lBuyableList
            If Not spkg.Product.Active Then Continue For
            dr1 = dt1.NewRow
            dr1("ProductID") = spkg.FKProductID
            dr1("PackageID") = spkg.ID
            dr1("ProductName") = spkg.Product.Name
            dr1("ReportID") = spkg.FKReportID
            dr1("ReportName") = spkg.Product.Report.Name
            dr1("GroupName") = spkg.Product.Report.Group.Name
            If spkg.IsFree And spkg.FreeSubscriptionType = CSAASFreeSubscriptionType.FreeSubscriptionTypeEnum.eFreeTrial Then
                dr1("FreeTrial") = True
                dr1("FreeTrialDesc") = spkg.Name
            End If
            dt1.Rows.Add(dr1)
        Next
        Return dt1
    End Function

    ''' <summary>
    ''' No date or usage condition is applied, so expired and used-up free-trial subscriptions for
    ''' the product also make this return True.
    ''' </summary>
    Public Shared Function DidCustomerHaveProductFreeTrialBefore(ByVal customerID As Int64, ByVal productID As Int64) As Boolean
        Dim l1 As ArrayList
        Dim result As Boolean = False
        Dim sub1 As CSAASSubscription
        Dim fto1 As CDataEntityFilter
        sub1 = New CSAASSubscription
        fto1 = sub1.GetNewFilter
        fto1.AddExpression(Nothing, New CDataEntityProperty("FkProductId"), New CDEExprOperator(CDEExprOperator.Types.eIs), productID)
        fto1.AddExpression(New CDEExprJoiner(CDEExprJoiner.Types.eJAND), New CDataEntityProperty("IsFree"), New CDEExprOperator(CDEExprOperator.Types.eIs), 1)
        fto1.AddExpression(New CDEExprJoiner(CDEExprJoiner.Types.eJAND), New CDataEntityProperty("FreeSubscriptionType"), New CDEExprOperator(CDEExprOperator.Types.eIs), CSAASFreeSubscriptionType.FreeSubscriptionTypeEnum.eFreeTrial)
        fto1.AddExpression(New CDEExprJoiner(CDEExprJoiner.Types.eJAND), New CDataEntityProperty("FKCustomerID"), New CDEExprOperator(CDEExprOperator.Types.eIs), customerID)
        ' The result is True as soon as one matching subscription exists. Duplicates do not change
        ' it.
        l1 = sub1.GetListOf(fto1)
        result = l1.Count > 0
        Return result
    End Function

    ''' <summary>
    ''' Returns every product whose Active flag is 1, with no customer or country filtering.
    ''' </summary>
    Public Shared Function GetActiveProductList() As ArrayList
        Dim p1 As CSAASProduct
        Dim lProductList As ArrayList
        Dim pFilt As CDataEntityFilter
        p1 = New CSAASProduct
        pFilt = p1.GetNewFilter
        pFilt.AddExpression(Nothing, New CDataEntityProperty("Active"), New CDEExprOperator(CDEExprOperator.Types.eIs), 1)
        lProductList = p1.GetListOf(pFilt)
        Return lProductList
    End Function

    ''' <summary>
    ''' Returns packages for the product under the same fixed country and currency keys used by
    ''' GetActiveSubscriptionPackageList. There is no Active or IsFree condition here, so inactive
    ''' packages are included.
    ''' </summary>
    Public Shared Function GetCurrentAndHistFreeTrialsForProduct(ByVal productID As Int64) As List(Of CSAASSubscriptionPackage)
        Dim lPkg As List(Of CSAASSubscriptionPackage)
        Dim lPkgArr As ArrayList
        Dim spkg1 As CSAASSubscriptionPackage
        Dim pkgFilter As CDataEntityFilter
        lPkg = New List(Of CSAASSubscriptionPackage)
        spkg1 = New CSAASSubscriptionPackage
        pkgFilter = spkg1.GetNewFilter
        pkgFilter.AddExpression(Nothing, New CDataEntityProperty("FKCountryID"), New CDEExprOperator(CDEExprOperator.Types.eIs), 1)
        pkgFilter.AddExpression(New CDEExprJoiner(CDEExprJoiner.Types.eJAND), New CDataEntityProperty("FKDummyCurrencyID"), New CDEExprOperator(CDEExprOperator.Types.eIs), 1)
        pkgFilter.AddExpression(New CDEExprJoiner(CDEExprJoiner.Types.eJAND), New CDataEntityProperty("FKProductID"), New CDEExprOperator(CDEExprOperator.Types.eIs), productID)
        lPkgArr = spkg1.GetListOf(pkgFilter)
        ' Converts the untyped ArrayList from GetListOf into a typed list.
        Return CSAASProductManager.ArrayListToTypedList(Of CSAASSubscriptionPackage)(lPkgArr)
    End Function

    ''' <summary>
    ''' Filters on Active and on fixed FKCountryID and FKDummyCurrencyID values. The loaded country
    ''' record does not enter the filter.
    ''' </summary>
    Public Shared Function GetActiveSubscriptionPackageList(ByVal countryID As Int64) As ArrayList
        Dim spkg1 As CSAASSubscriptionPackage
        Dim c1 As CCountry
        Dim spFilt As CDataEntityFilter
        spkg1 = New CSAASSubscriptionPackage
        c1 = New CCountry
        c1.GetByID(countryID)
        spFilt = spkg1.GetNewFilter
        spFilt.AddExpression(Nothing, New CDataEntityProperty("Active"), New CDEExprOperator(CDEExprOperator.Types.eIs), 1)
        spFilt.AddExpression(New CDEExprJoiner(CDEExprJoiner.Types.eJAND), New CDataEntityProperty("FKCountryID"), New CDEExprOperator(CDEExprOperator.Types.eIs), 1L)
        spFilt.AddExpression(New CDEExprJoiner(CDEExprJoiner.Types.eJAND), New CDataEntityProperty("FKDummyCurrencyID"), New CDEExprOperator(CDEExprOperator.Types.eIs), 1L)
        Return spkg1.GetListOf(spFilt)
    End Function
    ''' <summary>
    ''' Returns products the customer does not already hold through an active subscription, where
    ''' free-trial subscriptions do not count as holding the product. The configuration chooses
    ''' between a single SQL query and an in-memory version.
    ''' </summary>
    Public Shared Function GetBuyableProductList(ByVal customerID As Int64) As ArrayList
        Dim config As New CConfiguration
        Dim p1 As CSAASProduct
        Dim lActiveSubscriptionList As ArrayList
        Dim s As CSAASSubscription
        Dim result As ArrayList = Nothing

        ' On SQL Server the exclusion is done in one query, and the matching IDs are then loaded
        ' through an ID IN filter.
        If config.UsingSQLServer Then
            Dim db1 As New CSAASDB("")
            Dim lIDs As ArrayList
            Dim cd1 As New CData(db1.ConnectionString)
            Dim dt2 As DataTable
            Dim pFilt As CDataEntityFilter

            p1 = New CSAASProduct
            lIDs = New ArrayList
            Dim sQuery As String
            sQuery = "select	id "
            sQuery &= "from      saas_product "
            sQuery &= "where	    id not in ("
            sQuery &= "select    fk_product_id "
            sQuery &= "from      saas_customer_report_subs "
            sQuery &= "where     fk_customer_id = " & customerID & " and"
            sQuery &= "	    case"
            sQuery &= "           when	valid_to is not null then "
            ' Each date is reduced to a yyyymmdd-style integer, so the time of day is ignored.
            ' This gives the same "valid through today" rule as ValidTo >= Now.Date in
            ' GetActiveSubscriptionList.
            sQuery &= "		        case when year(valid_to) * 10000 + month(valid_to) * 100 + day(valid_to) >= year(getdate()) * 10000 + month(getdate()) * 100 + day(getdate()) then 'True' else 'False' end"
            sQuery &= "           else"
            ' Rows without valid_to fall back to the usage test, which matches the uses branch of
            ' the active filter.
            sQuery &= "           	case when usage_count < valid_foruses then 'True' else 'False' end"
            sQuery &= "           end = 'True' and"
            sQuery &= "	    case "
            ' Subscriptions with that free-type combination are kept out of the subquery, so their
            ' products remain buyable.
            sQuery &= "	        when	is_free = 1 and fk_subscriptionfreetype_id = 1 then 'False' else 'True' "
            sQuery &= "	        end = 'True'"
            sQuery &= ")"
            dt2 = cd1.GetDataTable(sQuery)
            result = New ArrayList
            ' When no IDs come back, result stays an empty ArrayList rather than Nothing. This
            ' also avoids building an IN filter with an empty list.
            If dt2.Rows.Count > 0 Then
                For Each dr1 As DataRow In dt2.Rows
                    lIDs.Add(dr1("id"))
                Next
                pFilt = p1.GetNewFilter
                pFilt.AddExpression(Nothing, New CDataEntityProperty("ID"), New CDEExprOperator(CDEExprOperator.Types.eIn), lIDs)
                result = p1.GetListOf(pFilt)
            End If
        Else
            ' The in-memory path starts from active products only, unlike the SQL path, which does
            ' not check Active.
            Dim props1 As New ArrayList
            result = GetActiveProductList()
            lActiveSubscriptionList = GetActiveSubscriptionList(customerID)
            ' For each active subscription, the first product with the same ID is marked for
            ' removal unless the subscription is a free trial.
            For Each s In lActiveSubscriptionList
                For Each p1 In result
                    If p1.ID = s.FkProductId Then
                        If s.IsFree Then
                            If s.FreeSubscriptionType <> CSAASFreeSubscriptionType.FreeSubscriptionTypeEnum.eFreeTrial Then
                                props1.Add(p1)
                                Exit For
                            End If
                        Else
                            props1.Add(p1)
                        End If
                        Exit For
                    End If
                Next
            Next
            ' Removals are collected in props1 first, because removing from result while
            ' enumerating it would make the ArrayList enumerator throw. A product marked twice is
            ' removed once, and the second Remove finds nothing.
            For Each p1 In props1
                result.Remove(p1)
            Next
        End If
        Return result
    End Function

    ''' <summary>
    ''' Throws for an unknown customer. Otherwise it starts from the active package list, gathers
    ''' packages to exclude, removes them, and returns what is left.
    ''' </summary>
    Public Shared Function GetSubscribableFreeTrialPackageList(ByVal customerID As Int64) As ArrayList
        Dim lFreePackageList As ArrayList
        Dim lActiveSubscriptionList As ArrayList
        Dim s As CSAASSubscription
        Dim result As New ArrayList
        Dim c1 As New CSAASCustomer("")
        If Not c1.GetByID(customerID) Then Throw New Exception("Invalid customer id : " & customerID)
        ' The package list is loaded with the fixed value 1 as its country argument.
        lFreePackageList = GetActiveSubscriptionPackageList(1)

        lActiveSubscriptionList = GetActiveSubscriptionList(customerID)
        Dim pkg As CSAASSubscriptionPackage
        For Each s In lActiveSubscriptionList
            For Each pkg In lFreePackageList
                If pkg.FKProductID <> s.FkProductId Then Exit For
                If s.IsFree And s.FreeSubscriptionType = CSAASFreeSubscriptionType.FreeSubscriptionTypeEnum.eFreeTrial And pkg.IsFree And pkg.FreeSubscriptionType = CSAASFreeSubscriptionType.FreeSubscriptionTypeEnum.eFreeTrial Then
                    result.Add(pkg)
                Else
                    result.Add(pkg)
                End If
                Exit For
            Next
        Next
        ' Free-trial packages are excluded when the customer has ever had a free-trial
        ' subscription for that product, whether or not it is still valid.
        For Each pkg In lFreePackageList
            If pkg.IsFree And pkg.FreeSubscriptionType = CSAASFreeSubscriptionType.FreeSubscriptionTypeEnum.eFreeTrial Then
                If DidCustomerHaveProductFreeTrialBefore(customerID, pkg.FKProductID) Then
                    result.Add(pkg)
                End If
            End If
        Next
        ' Removal happens after all collection is done. A package added more than once is removed
        ' once, because ArrayList.Remove does nothing when the item is no longer present.
        For Each pkg In result
            lFreePackageList.Remove(pkg)
        Next
        Return lFreePackageList
    End Function
End Class
