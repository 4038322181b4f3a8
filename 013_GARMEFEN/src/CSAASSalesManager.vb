Imports FENVELIN
Public Class CSAASSalesManager

    Function MakeSale(ByVal customerID As Long) As CSAASSale
        Dim loNewSale As New CSAASSale
    End Function


End Class
