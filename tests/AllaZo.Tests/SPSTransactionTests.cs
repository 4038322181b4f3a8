using System;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Text;
using Sage.DALRONO.RALNONO.AllaZo;
using Simply.Domain;
using SpsModuleSdkCL;
using Xunit;

namespace AllaZo.Tests
{
    // The payment module stand-in and the event log are process-wide: the tests of this class run one by one.
    public class SPSTransactionTests : IDisposable
    {
        private readonly string m_logDir = Path.Combine(Path.GetTempPath(), "allazo-eventlog-" + Guid.NewGuid().ToString("N"));
        private readonly SPSTransactionFactoryBase m_factory = SPSTransactionFactoryBase.Instance;

        public SPSTransactionTests()
        {
            // Mono's event log writes entries as files under this folder.
            Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" + m_logDir);
        }

        public void Dispose()
        {
            ModuleClient.Approve = false;
            ModuleClient.Reply = null;
            SPSConfig.LOGGING = false;
            SPSTransactionFactoryBase.SetSingleton(null);
            Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", null);
            if (Directory.Exists(m_logDir))
                Directory.Delete(m_logDir, true);
        }

        private static SPSTransactionData Order(string orderNumber, double amount)
        {
            SPSTransactionData data = new SPSTransactionData();
            data.MerchantId = "M-7";
            data.MerchantKey = "K-7";
            data.Name = "Ann Marie Lee";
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

        private static SPSTransaction Send(ISPSTransaction transaction, out SPSResponse response)
        {
            response = transaction.DoTransaction();
            return (SPSTransaction) transaction;
        }

        private string[] EventLogMessages()
        {
            if (!EventLog.Exists("Application"))
                return new string[0];
            return new EventLog("Application").Entries.Cast<EventLogEntry>()
                .Where(e => e.Source == "Simply").Select(e => e.Message).ToArray();
        }

        [Fact]
        public void Sale_SendsTheOrderAndCustomerUnderANewIdEachTime()
        {
            SPSResponse response;
            SPSTransaction sale = Send(m_factory.CreateSaleTransaction(Order("1001", 125.5)), out response);

            Request_v1 req = sale.Request;
            Assert.Equal("Simply", req.Application.ApplicationID);
            Assert.Equal("EN", req.Application.LanguageID);
            PaymentType p = req.Payments.Single();
            Assert.Equal("M-7", p.Merchant.MerchantID);
            Assert.Equal("K-7", p.Merchant.MerchantKey);
            Assert.Equal("11", p.TransactionBase.TransactionType);
            Assert.Equal("1001", p.TransactionBase.Reference1);
            Assert.Equal(125.5, p.TransactionBase.Amount);
            Assert.Equal("Ann Marie", p.Customer.Name.FirstName);
            Assert.Equal("Lee", p.Customer.Name.LastName);
            Assert.Equal(new[] { "12 Main Street", "Vancouver", "BC", "V5K 0A1", "CA", "ann@example.com" },
                new[] { p.Customer.Address.AddressLine1, p.Customer.Address.City, p.Customer.Address.State,
                        p.Customer.Address.ZipCode, p.Customer.Address.Country, p.Customer.Address.EmailAddress });
            UITransactionBaseType ui = req.UI.SinglePayment.TransactionBase;
            Assert.False(ui.Amount.Visible || ui.TaxAmount.Visible || ui.ShippingAmount.Visible);
            Assert.True(ui.Reference1.Visible);
            Assert.False(ui.Reference1.Enabled);
            Assert.Contains("<TransactionType>11</TransactionType>", sale.XmlReq);
            Assert.Contains("<Reference1>1001</Reference1>", sale.XmlReq);

            string firstId = p.TransactionBase.TransactionID;
            Assert.False(string.IsNullOrEmpty(firstId));
            sale.DoTransaction();
            Assert.NotEqual(firstId, sale.Request.Payments[0].TransactionBase.TransactionID);
        }

        [Fact]
        public void Void_NamesTheEarlierTransactionAndSendsNoAmount()
        {
            SPSTransactionData data = Order("1002", 40);
            data.TransID = "T-42";
            data.RefNum = "VAN-42";
            SPSResponse response;
            TransactionBaseType t = Send(m_factory.CreateVoidTransaction(data), out response).Request.Payments[0].TransactionBase;

            Assert.Equal("04", t.TransactionType);
            Assert.Equal("T-42", t.TransactionID);
            Assert.Equal("VAN-42", t.VANReference);
            Assert.Equal(0, t.Amount);
            Assert.Null(t.Reference1);
            Assert.Equal("25", response.Repsonse.PaymentResponses[0].Code);   // no such sale was made
        }

        [Fact]
        public void Refund_GetsANewIdAndCarriesTheOrderAndCustomer()
        {
            SPSTransactionData data = Order("1003", 25.5);
            data.TransID = "T-1";
            SPSResponse response;
            PaymentType p = Send(m_factory.CreateRefundTransaction(data), out response).Request.Payments[0];

            Assert.Equal("17", p.TransactionBase.TransactionType);
            Assert.NotEqual("T-1", p.TransactionBase.TransactionID);
            Assert.False(string.IsNullOrEmpty(p.TransactionBase.TransactionID));
            Assert.Equal("1003", p.TransactionBase.Reference1);
            Assert.Equal(25.5, p.TransactionBase.Amount);
            Assert.Equal("Lee", p.Customer.Name.LastName);
            Assert.Equal("Vancouver", p.Customer.Address.City);
        }

        [Fact]
        public void Credit_NamesTransIdOrElseRefNum()
        {
            SPSTransactionData data = Order("1004", 10);
            data.TransID = "T-9";
            data.RefNum = "VAN-9";
            ISPSTransaction credit = m_factory.CreateCreditTransaction(data);
            SPSResponse response;

            TransactionBaseType t = Send(credit, out response).Request.Payments[0].TransactionBase;
            Assert.Equal("06", t.TransactionType);
            Assert.Equal("T-9", t.TransactionID);
            Assert.Equal("VAN-9", t.VANReference);
            Assert.Equal(10, t.Amount);

            data.TransID = "";
            Assert.Equal("VAN-9", Send(credit, out response).Request.Payments[0].TransactionBase.TransactionID);
        }

        [Fact]
        public void StatusQuery_AsksForTheTransactionAndReadsItsStatus()
        {
            SPSResponse response;
            SPSTransaction sale = Send(m_factory.CreateSaleTransaction(Order("1005", 60)), out response);

            SPSTransactionData data = Order("1005", 0);
            data.TransID = sale.Request.Payments[0].TransactionBase.TransactionID;
            Request_v1 req = Send(m_factory.CreateStatusQueryTransaction(data), out response).Request;

            Assert.Null(req.Payments);
            Assert.Null(req.UI);
            TransactionStatusQueryType q = req.TransactionStatusQueries.Single();
            Assert.Equal(data.TransID, q.TransactionID);
            Assert.Equal("M-7", q.Merchant.MerchantID);
            Assert.Equal("K-7", q.Merchant.MerchantKey);
            TransactionResultType status = response.Repsonse.TransactionStatusQueryResponses.Single();
            Assert.Equal(data.TransID, status.TransactionID);
            Assert.Equal("1005", status.Reference1);
            Assert.Equal(60, status.Amount);
        }

        [Fact]
        public void DefaultAnswer_IsReadAsADeclineWithTheOrdersReferenceAndAmount()
        {
            SPSResponse response;
            SPSTransaction sale = Send(m_factory.CreateSaleTransaction(Order("1006", 99.95)), out response);

            Assert.Equal(0, response.StatusCode);
            Assert.Equal("OK", response.StatusDescription);
            TransactionResultType r = response.Repsonse.PaymentResponses.Single();
            Assert.Equal("D", r.ApprovalIndicator);
            Assert.Equal("05", r.Code);
            Assert.Equal("DECLINED", r.Message);
            Assert.Equal("1006", r.Reference1);
            Assert.Equal(99.95, r.Amount);
            Assert.Equal(sale.Request.Payments[0].TransactionBase.TransactionID, r.TransactionID);
        }

        [Fact]
        public void Approval_SetByTheTest_IsRead_AndItsRefundAndVoidGoThrough()
        {
            ModuleClient.Approve = true;
            SPSResponse response;
            SPSTransaction sale = Send(m_factory.CreateSaleTransaction(Order("1007", 80)), out response);

            TransactionResultType approved = response.Repsonse.PaymentResponses.Single();
            Assert.Equal("A", approved.ApprovalIndicator);
            Assert.Equal("00", approved.Code);
            Assert.Equal("APPROVED", approved.Message);
            Assert.False(string.IsNullOrEmpty(approved.VANReference));

            Send(m_factory.CreateRefundTransaction(Order("1007", 30)), out response);
            Assert.Equal("A", response.Repsonse.PaymentResponses[0].ApprovalIndicator);
            Assert.Equal(30, response.Repsonse.PaymentResponses[0].Amount);

            SPSTransactionData toVoid = Order("1007", 0);
            toVoid.TransID = sale.Request.Payments[0].TransactionBase.TransactionID;
            toVoid.RefNum = approved.VANReference;
            Send(m_factory.CreateVoidTransaction(toVoid), out response);
            Assert.Equal("A", response.Repsonse.PaymentResponses[0].ApprovalIndicator);
        }

        [Fact]
        public void Factory_CreatesEachTransactionByType_AndCanBeSwapped()
        {
            SPSTransactionData data = Order("1008", 1);
            Assert.IsType<SPSSale>(m_factory.CreateSaleTransaction(data));
            Assert.IsType<SPSVoid>(m_factory.CreateVoidTransaction(data));
            Assert.IsType<SPSRefund>(m_factory.CreateRefundTransaction(data));
            Assert.IsType<SPSCredit>(m_factory.CreateCreditTransaction(data));
            Assert.IsType<SPSTransStatusQuery>(m_factory.CreateStatusQueryTransaction(data));

            SPSTransactionFactoryBase other = new SPSTransactionFactory();
            SPSTransactionFactoryBase.SetSingleton(other);
            Assert.Same(other, SPSTransactionFactoryBase.Instance);
            SPSTransactionFactoryBase.SetSingleton(null);
            Assert.NotSame(other, SPSTransactionFactoryBase.Instance);
        }

        [Fact]
        public void MalformedResponse_GivesAnEmptyResponse_AndIsLoggedOnlyWhenLoggingIsOn()
        {
            ModuleClient.Reply = "<Response_v1><PaymentResponses>";

            SPSResponse response = m_factory.CreateSaleTransaction(Order("1009", 5)).DoTransaction();
            Assert.Null(response.Repsonse);
            Assert.Equal(0, response.StatusCode);
            Assert.Null(response.StatusDescription);
            Assert.Empty(EventLogMessages());

            SPSConfig.LOGGING = true;
            m_factory.CreateSaleTransaction(Order("1009", 5)).DoTransaction();
            Assert.Contains("InvalidOperationException", EventLogMessages().Single());
        }

        [Fact]
        public void EmptyResponseText_GivesABlankAnswerWithTheStatus()
        {
            ModuleClient.Reply = "";

            SPSResponse response = m_factory.CreateSaleTransaction(Order("1010", 5)).DoTransaction();

            Assert.NotNull(response.Repsonse);
            Assert.Null(response.Repsonse.PaymentResponses);
            Assert.Equal(0, response.StatusCode);
            Assert.Equal("OK", response.StatusDescription);
        }

        [Fact]
        public void AckCheck_TrueWhenTheModuleEchoes_FalseAfterARetryWhenItDoesNot()
        {
            Assert.True(SPSTransaction.IsSageExchangeRunning());

            ModuleClient.Reply = "";
            Stopwatch watch = Stopwatch.StartNew();
            Assert.False(SPSTransaction.IsSageExchangeRunning());
            Assert.True(watch.ElapsedMilliseconds >= 2900);
        }

        private class ResultLoggingSale : SPSSale
        {
            public ResultLoggingSale() : base(new SPSTransactionData()) { }
            public void Log(DataSet result, StringBuilder builder) { WriteResultLogEntry(result, builder); }
        }

        [Fact]
        public void ResultLogEntry_WritesEachResultFieldToTheEventLog()
        {
            DataTable table = new DataTable();
            string[] columns = { "APPROVAL_INDICATOR", "CODE", "MESSAGE", "FRONT_END_INDICATOR", "CVV_INDICATOR",
                                 "AVS_INDICATOR", "RISK_INDICATOR", "REFERENCE", "ORDER_NUMBER" };
            foreach (string c in columns)
                table.Columns.Add(c);
            table.Rows.Add("A", "00", "APPROVED", "F", "M", "Y", "L", "VAN-1", "1011");
            DataSet result = new DataSet();
            result.Tables.Add(table);

            new ResultLoggingSale().Log(result, new StringBuilder("Sale\r\n"));

            string entry = EventLogMessages().Single();
            Assert.StartsWith("Sale\r\n=== Result ===\r\nApproval Indicator: A\r\nCode: 00\r\nMessage: APPROVED\r\n", entry);
            Assert.Contains("Reference: VAN-1\r\nOrder Number: 1011\r\n", entry);
        }
    }
}
