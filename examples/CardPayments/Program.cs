// The host's part of the card payments (part 011): it checks that the payment module answers, then
// sends a sale, a status query on it, a refund of part of it and a void of another sale through the
// transaction factory, and prints each response.
using System;
using Sage.DALRONO.RALNONO.AllaZo;
using Simply.Domain;

namespace CardPayments
{
    static class Program
    {
        static int Main(string[] args)
        {
            SPSConfig.LOGGING = true;
            Console.WriteLine("payment module running: " + SPSTransaction.IsSageExchangeRunning());

            SPSTransactionFactoryBase factory = SPSTransactionFactoryBase.Instance;

            SPSTransactionData sale = Order("1001", 125.50);
            SPSTransaction saleTx = (SPSTransaction) factory.CreateSaleTransaction(sale);
            Print("sale", saleTx.DoTransaction());

            SPSTransactionData query = Order("1001", 0);
            query.TransID = saleTx.Request.Payments[0].TransactionBase.TransactionID;
            Print("status query", factory.CreateStatusQueryTransaction(query).DoTransaction());

            Print("refund", factory.CreateRefundTransaction(Order("1001", 25.50)).DoTransaction());

            SPSTransaction otherTx = (SPSTransaction) factory.CreateSaleTransaction(Order("1002", 40.00));
            Print("other sale", otherTx.DoTransaction());

            SPSTransactionData toVoid = Order("1002", 0);
            toVoid.TransID = otherTx.Request.Payments[0].TransactionBase.TransactionID;
            Print("void", factory.CreateVoidTransaction(toVoid).DoTransaction());
            return 0;
        }

        static SPSTransactionData Order(string orderNumber, double amount)
        {
            SPSTransactionData data = new SPSTransactionData();
            data.MerchantId = "MERCHANT-1";
            data.MerchantKey = "KEY-1";
            data.Name = "Ann Lee";
            data.Address = "12 Main Street";
            data.City = "Vancouver";
            data.Province = "BC";
            data.PostalCode = "V5K 0A1";
            data.Country = "CA";
            data.Email = "ann@example.com";
            data.OrderNumber = orderNumber;
            data.Amount = amount;
            return data;
        }

        static void Print(string what, SPSResponse response)
        {
            Console.WriteLine("{0}: status {1} {2}", what, response.StatusCode, response.StatusDescription);
            if (response.Repsonse == null)
                return;
            foreach (TransactionResultType[] results in new[] { response.Repsonse.PaymentResponses, response.Repsonse.TransactionStatusQueryResponses })
                foreach (TransactionResultType r in results ?? new TransactionResultType[0])
                    Console.WriteLine("  type {0} order {1} amount {2:0.00}: {3} {4} {5}",
                        r.TransactionType, r.Reference1, r.Amount, r.ApprovalIndicator, r.Code, r.Message);
        }
    }
}
