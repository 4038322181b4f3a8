Imports FENVELIN
Public Class CSAASSalesManager

    Function MakeSale(ByVal customerID As Long) As CSAASSale
        Dim loNewSale As New CSAASSale
        ' A new sale of the customer, dated now and waiting for payment; it is saved with its items.
        loNewSale.FKCustomerID = customerID
        loNewSale.SaleDate = Now
        loNewSale.SaleStatus = CSAASSaleStatus.SaleStatusEnum.ePendingPayment
        Return loNewSale
    End Function


End Class
