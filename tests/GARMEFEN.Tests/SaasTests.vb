<Collection("Repository")>
Public Class SaasTests

    ''' <summary>
    ''' A customer, a capturing user, a payment processor and a one-month product, and a sale of the
    ''' product to the customer, saved and waiting for payment.
    ''' </summary>
    Private Class Shop
        Public Customer As New CSAASCustomer
        Public UserID As Long
        Public ProcessorID As Long
        Public ProductID As Long
        Public Sale As CSAASSale

        Public Sub New(ByVal units As CSAASSubscriptionUnit.SubscriptionUnitEnum, ByVal count As Long)
            RepositoryFixture.Insert("INSERT INTO saas_currency (fk_country_id) VALUES (1)")
            Customer.FirstName = "Ann"
            Customer.CustomerTypeId = RepositoryFixture.Insert("INSERT INTO saas_customer_type (name) VALUES ('Business')")
            Customer.CustomerLanguageId = RepositoryFixture.Insert("INSERT INTO saas_language (name) VALUES ('English')")
            Customer.CustomerCountryId = RepositoryFixture.Insert("INSERT INTO saas_country (name) VALUES ('South Africa')")
            Customer.Save()
            UserID = RepositoryFixture.Insert("INSERT INTO accesor (name) VALUES ('clerk')")
            ProcessorID = RepositoryFixture.Insert("INSERT INTO saas_paymentprocessor (name) VALUES ('Back office')")
            Dim report As New CSAASReport
            report.Name = "Cash flow"
            report.Save()
            ProductID = RepositoryFixture.Insert("INSERT INTO saas_product (name, fk_report_id) VALUES ('Cash flow', ?)", report.ID)

            Sale = New CSAASSalesManager().MakeSale(Customer.ID)
            Sale.SubscriptionType = CSAASSubscriptionType.SubscriptionTypeEnum.eOnceOff
            Sale.FKPurchaseMethodID = RepositoryFixture.Insert("INSERT INTO saas_purchasemethod (name) VALUES ('Online')")
            Dim item As New CSAASSaleItem
            item.FkProductId = ProductID
            item.SubscriptionUnit = units
            item.SaleUnits = count
            item.LinePrice = 120
            Sale.AddChild(item)
            Sale.Save()
        End Sub

        Public Sub Pay(ByVal amount As Double)
            Sale.Pay("REF-1", UserID, amount, CSAASPaymentMethod.PaymentMethodEnum.eCreditCard, ProcessorID, Now, "test")
        End Sub
    End Class

    <Fact>
    Public Sub APaidSaleGivesTheCustomerASubscription()
        Dim shop As New Shop(CSAASSubscriptionUnit.SubscriptionUnitEnum.eMonth, 1)
        Assert.Equal(120.0, shop.Sale.TotalAmount)
        Assert.Empty(CSAASSubscriptionManager.GetActiveSubscriptionList(shop.Customer.ID))

        shop.Pay(120)

        Dim sale As New CSAASSale
        Assert.True(sale.GetByID(shop.Sale.ID))
        Assert.Equal(CSAASSaleStatus.SaleStatusEnum.ePaid, sale.SaleStatus)
        Dim payment As CSAASPayment = Assert.Single(sale.Payments)
        Assert.Equal(120.0, payment.PaymentAmount)
        Assert.Equal("Back office", payment.PaymentProcessor.Name)
        Dim subscription As CSAASSubscription = Assert.Single(CSAASSubscriptionManager.GetActiveSubscriptionList(shop.Customer.ID).Cast(Of CSAASSubscription))
        Assert.Equal(shop.ProductID, subscription.FkProductId)
        Assert.Equal(payment.ID, subscription.FKPaymentID)
        Assert.Equal(Now.AddMonths(1).Date, subscription.ValidTo.Date)
    End Sub

    <Fact>
    Public Sub APaymentMustMatchTheSaleAndIsTakenOnce()
        Dim shop As New Shop(CSAASSubscriptionUnit.SubscriptionUnitEnum.eMonth, 1)
        Assert.Equal("Payment amount doesn't match sale amount", Assert.Throws(Of Exception)(Sub() shop.Pay(100)).Message)
        Assert.Empty(shop.Sale.Payments)

        shop.Pay(120)
        Assert.Equal("Payment has already been made for this sale", Assert.Throws(Of Exception)(Sub() shop.Pay(120)).Message)
        Assert.Single(shop.Sale.Payments)
    End Sub

    <Fact>
    Public Sub ASubscriptionOfUsesExpiresWithItsLastUse()
        Dim shop As New Shop(CSAASSubscriptionUnit.SubscriptionUnitEnum.eUses, 2)
        shop.Pay(120)
        Dim subscription As CSAASSubscription = Assert.Single(CSAASSubscriptionManager.GetActiveSubscriptionList(shop.Customer.ID).Cast(Of CSAASSubscription))

        CSAASSubscriptionManager.UseSubscription(subscription.ID)
        Assert.Single(CSAASSubscriptionManager.GetActiveSubscriptionList(shop.Customer.ID))
        CSAASSubscriptionManager.UseSubscription(subscription.ID)

        Assert.Empty(CSAASSubscriptionManager.GetActiveSubscriptionList(shop.Customer.ID))
        Dim expired As CSAASSubscription = Assert.Single(CSAASSubscriptionManager.GetExpiredSubscriptionList(shop.Customer.ID).Cast(Of CSAASSubscription))
        Assert.Equal(2L, expired.UsageCount)
        Assert.False(expired.Active)
    End Sub

    ''' <summary>
    ''' As the Security Manager does with the repository it was opened on (-REPOS), not the one
    ''' garmefen.ini names: the customer and the user are looked up in that repository.
    ''' </summary>
    <Fact>
    Public Sub ACustomerIsLinkedToAUserInTheirOwnRepository()
        Dim otherName As String = RepositoryFixture.DatabaseName & "_other"
        RepositoryDatabase.Create(RepositoryDatabase.Server, otherName)
        Dim other As New CData(RepositoryDatabase.Server & ";Database=" & otherName)
        other.ExecTransaction("INSERT INTO saas_customer (id, firstname) VALUES (900001, 'Sam')")
        other.ExecTransaction("INSERT INTO accesor (id, name) VALUES (900002, 'sam')")

        Dim link As New CSAASCustomerAccessor(RepositoryDatabase.Server & ";Database=" & otherName)
        link.FkCustomerId = 900001
        link.FkAccesorId = 900002
        link.BActive = 1
        link.Save()

        Assert.Equal(1, CInt(other.ExecuteScalar("SELECT COUNT(*) FROM saas_customer_accesor WHERE fk_customer_id = 900001 AND fk_accesor_id = 900002")))
    End Sub

    <Fact>
    Public Sub AnErrorGroupItemKeepsItsDescription()
        Dim item As New CSAASConnectionCustomErrorGroupItem
        item.SQLStateCode = "08S01"
        item.CustomDescription = "The link dropped"
        item.Save()

        Dim read As New CSAASConnectionCustomErrorGroupItem
        Assert.True(read.GetByID(item.ID))
        Assert.Equal("The link dropped", read.CustomDescription)
    End Sub

End Class
