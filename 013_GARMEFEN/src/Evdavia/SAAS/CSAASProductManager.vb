' Shared helpers for product pricing. GetCurrentPrices filters on product, country, the country's
' site currency and effective dates up to now, turns the result into a typed list, and keeps the
' newest row for each subscription type and unit pair. SetPrice saves a new price row that takes
' effect immediately, which those readers then prefer over older rows. GetProductByReportID finds
' a product through its report id.
Imports FENVELIN

Namespace Evdavia.SAAS
Public Class CSAASProductManager
    Public Shared Function GetCurrentPrices(ByVal productID As Long, ByVal countryID As Long) As List(Of CSAASProductPrice)
        Dim arlPrices As ArrayList
        Dim lstTypedPrices As List(Of CSAASProductPrice)
        Dim lstPrices As New List(Of CSAASProductPrice)
        Dim objItem As New CSAASProductPrice
        Dim objCountry As New CCountry
        Dim flt As CDataEntityFilter

        ' Loaded only to read SiteCurrency, so prices in other currencies for the same country are
        ' left out.
        objCountry.GetByID(countryID)

        flt = objItem.GetNewFilter()

        flt.AddExpression(Nothing, New CDataEntityProperty("FKProductID"), _
                          New CDEExprOperator(CDEExprOperator.Types.EQUAL), productID)

        flt.AddExpression( _
            New CDEExprJoiner(CDEExprJoiner.Types.AndJ), _
            New CDataEntityProperty("FKCountryID"), _
            New CDEExprOperator(CDEExprOperator.Types.EQUAL), _
            countryID)

        flt.AddExpression( _
            New CDEExprJoiner(CDEExprJoiner.Types.AndJ), _
            New CDataEntityProperty("FKCurrencyID"), _
            New CDEExprOperator(CDEExprOperator.Types.EQUAL), _
            objCountry.SiteCurrency.ID)

        ' SMALLER_EQUAL against Now drops prices scheduled for later, so every row passed on is
        ' already in effect.
        flt.AddExpression( _
            New CDEExprJoiner(CDEExprJoiner.Types.AndJ), _
            New CDataEntityProperty("EffectiveDate"), _
            New CDEExprOperator(CDEExprOperator.Types.SMALLER_EQUAL), _
            Now())

        arlPrices = objItem.GetListOf(flt)

        lstTypedPrices = ArrayListToTypedList(Of CSAASProductPrice)(arlPrices)

        ' Groups by type and unit. With rows (type 1, unit 2) dated Jan and Mar and a row (type 1,
        ' unit 3) dated Feb, the result holds the Mar row and the Feb row.
        Dim pAxes() As String = {"FKSubscriptionTypeID", "FKSubscriptionUnitID"}
        lstPrices = GetMaxItemsFromList(Of CSAASProductPrice)(lstTypedPrices, pAxes, "EffectiveDate")


        Return lstPrices
    End Function

    Public Shared Sub SetPrice( _
        ByVal productID As Long, _
        ByVal countryID As Long, _
        ByVal subscriptionTypeID As Long, _
        ByVal subscriptionUnitID As Long, _
        ByVal price As Double)

        Dim objCountry As New CCountry
        Dim objPrice As New CSAASProductPrice

        objCountry.GetByID(countryID)

        objPrice.FKCountryID = countryID
        objPrice.FKCurrencyID = objCountry.SiteCurrency.ID
        objPrice.FKProductID = productID
        objPrice.FKSubscriptionTypeID = subscriptionTypeID
        objPrice.FKSubscriptionUnitID = subscriptionUnitID
        objPrice.Price = price
        ' A new object is saved, so earlier price rows stay unchanged, and this row's later
        ' EffectiveDate makes it the one chosen by the readers.
        objPrice.EffectiveDate = Date.Now

        objPrice.Save()

    End Sub


#Region "Generics framework dependancies"
    ''' <summary>
    ''' convers an arraylist to a typed list
    ''' </summary>
    ''' <typeparam name="T">the passed type</typeparam>
    ''' <param name="arl">the arraylist to convert</param>
    ''' <returns>the typed list</returns>
    ''' <remarks>be sure there is no error handling as it should be taken car e externally</remarks>
    Public Shared Function ArrayListToTypedList(Of T)(ByVal arl As ArrayList) As List(Of T)
        Dim typedList As New List(Of T)
        Dim typedObj As T

        For Each obj As Object In arl
            ' Relies on late-bound conversion; an element that is not a T throws here, which the
            ' remark leaves to callers to handle.
            typedObj = obj
            typedList.Add(typedObj)
        Next

        Return typedList
    End Function

    ''' <summary>
    ''' uses a property to groupBy a list and then outputs a list containing one of each matched objects distincly on the first list passed
    ''' </summary>
    ''' <param name="listToProcess">the list to process</param>
    ''' <param name="maxProperty">the property on which to compare objects in order to retain only the parameters </param>
    ''' <param name="distinctPropertyAxes">the properties on which the objects can be distinctively grouped</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetMaxItemsFromList(Of T)(ByVal listToProcess As List(Of T), _
                                                     ByVal distinctPropertyAxes() As String, _
                                                     ByVal maxProperty As String) As List(Of T)
        Dim arlRet As New List(Of T)

        ' For each item, scans the result list for one whose values equal it on every axis, using
        ' CallByName so any property name works. Without a match the item is added. With a match,
        ' it replaces the kept one only when its maxProperty is strictly greater, so ties keep the
        ' first seen. A replaced item is removed and the newcomer appended, so result order is not
        ' input order, and the scan grows quadratically with list size.
        For Each loopingObj As T In listToProcess
            Dim matchedTobject As T = Nothing
            For Each retTobject As T In arlRet
                Dim matched As Boolean = True
                For Each distinctProperty As String In distinctPropertyAxes
                    If CallByName(retTobject, distinctProperty, CallType.Get) <> CallByName(loopingObj, distinctProperty, CallType.Get) Then
                        matched = False
                        Exit For
                    End If
                Next

                If matched Then
                    matchedTobject = retTobject
                    Exit For
                End If
            Next

            If Not (matchedTobject Is Nothing) Then
                If CallByName(loopingObj, maxProperty, CallType.Get) > CallByName(matchedTobject, maxProperty, CallType.Get) Then
                    arlRet.Remove(matchedTobject)
                    arlRet.Add(loopingObj)
                End If
            Else
                arlRet.Add(loopingObj)
            End If
        Next

        Return arlRet
    End Function

#End Region

    Public Shared Function GetProductByReportID( _
        ByVal reportID As Long _
    ) As CSAASProduct

        Dim arlProducts As ArrayList
        Dim flt As CDataEntityFilter
        Dim objProduct As CSAASProduct = Nothing

        objProduct = New CSAASProduct

        flt = objProduct.GetNewFilter

        flt.AddExpression( _
            Nothing, _
            New CDataEntityProperty("ReportID"), _
            New CDEExprOperator(CDEExprOperator.Types.EQUAL), _
            reportID)


        arlProducts = objProduct.GetListOf(flt)

        ' Returns the first product in list order when several share the report id, and Nothing
        ' when none does.
        If arlProducts.Count = 0 Then
            objProduct = Nothing
        Else
            objProduct = CType(arlProducts(0), CSAASProduct)
        End If

        Return objProduct

    End Function

End Class
End Namespace
