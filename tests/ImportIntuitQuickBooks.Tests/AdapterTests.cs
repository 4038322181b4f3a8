using System;
using System.Data;
using Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks;
using Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema;
using Xunit;

namespace ImportIntuitQuickBooks.Tests
{
    public class AdapterTests
    {
        private static IReader Open(params string[] tables)
        {
            string path = CompanyFile.Make("2008", tables);
            IReader reader = new QuickBooksConnection(path).Reader;
            Assert.Equal(0, reader.CacheDatabase(path, string.Empty));
            return reader;
        }

        [Fact]
        public void ListAdapterFillsItsDataSetAndRecordsTheCurrenciesUsed()
        {
            IReader reader = Open(CompanyFile.Table("[21 Vendor]",
                "nKey|sName|sAddr1|sAddr2|mBalance|kCurrency",
                "1|Acme|12 Main St|Springfield, IL 62701|2450.75|1",
                "2|Bolt|400 Harbor Rd|Portland OR 97201|0|3",
                "3|Mill|88 River Lane||12.5|1"));
            VendorAdapter adapter = new VendorAdapter();
            int progress = 0;
            adapter.ProgressUpdated += delegate(object sender, Sage.DALRONO.RALNONO.Import.ProgressUpdatedArgs e) { progress = e.Current; };

            DataTable vendors = Assert.IsType<VendorDataSet>(adapter.Fill(reader)).Tables["Vendor"];

            Assert.Equal(3, vendors.Rows.Count);
            Assert.Equal(3, progress);
            DataRow acme = vendors.Rows[0];
            Assert.Equal(1, acme["Key"]);
            Assert.Equal("Acme", acme["Name"]);
            Assert.Equal("Springfield", acme["City"]);
            Assert.Equal("62701", acme["PostalCode"]);
            Assert.Equal(2450.75m, acme["Balance"]);
            Assert.Equal(new[] { "1", "3" }, adapter.UsedCurrencyList);
        }

        [Fact]
        public void TransactionAdapterKeepsItsTypesWithTheirLinesAndTheLinksToThem()
        {
            IReader reader = Open(
                CompanyFile.Table("[1 TransactionHeaders]", "nKey|dDate|sTranType|sDocNum|kFirstTran|kFirstLink",
                    "1|2008-03-03|VendBill|B-1|1|0", "2|2008-03-04|CustInvc|77|3|0", "3|2008-03-05|ItemRcpt|R-9|4|0", "4|2008-03-20|VendPymt|5021|5|1"),
                CompanyFile.Table("[2 TransactionDetails]", "nKey|kDoc|nLine|kEntity|mAmount|kNextTran",
                    "1|1|1|1|-450.75|2", "2|1|2|1|450.75|0", "3|2|1|1|99|0", "4|3|1|1|10|0", "5|4|1|1|450.75|0"),
                CompanyFile.Table("[32 TransactionLinks]", "nKey|sTranTypeFrom|kDocFrom|sTranTypeTo|kDocTo|mAmount|kNextLink",
                    "1|VendPymt|4|VendBill|1|450.75|0"));

            InvoicesDataSet invoices = Assert.IsType<InvoicesDataSet>(new PurchasesInvoicesAdapter().Fill(reader));

            Assert.Equal(new[] { "B-1", "R-9" }, Column(invoices.TranDocs, "DocumentNumber"));
            Assert.Equal(new DateTime(2008, 3, 3), invoices.TranDocs.Rows[0]["Date"]);
            Assert.Equal(new object[] { 1, 2, 4 }, Column(invoices.TranLines, "Key"));
            Assert.Equal(-450.75m, invoices.TranLines.Rows[0]["Amount"]);
            Assert.Equal(0, invoices.TranLinks.Rows.Count);
            Assert.Equal(new object[] { 4 }, Column(invoices.TranLinksFrom, "DocumentFrom"));
        }

        [Fact]
        public void TransactionDataSetAdapterFollowsTheLinksOfItsTransactions()
        {
            IReader reader = Open(
                CompanyFile.Table("[1 TransactionHeaders]", "nKey|dDate|sTranType|kFirstTran|kFirstLink|rSickHours",
                    "1|2008-04-01|Paycheck|1|1|8", "2|2008-04-01|Check|2|0|"),
                CompanyFile.Table("[2 TransactionDetails]", "nKey|kDoc|kPayItem|mAmount|kNextTran", "1|1|3|1200|0", "2|2|0|5|0"),
                CompanyFile.Table("[32 TransactionLinks]", "nKey|kDocFrom|kDocTo|nLine|kNextLink", "1|1|8|1|2", "2|1|9|2|0"));

            JournalDataSet journal = Assert.IsType<JournalDataSet>(new PayrollAdapter().Fill(reader));

            Assert.Equal(1, journal.TranDocs.Count);
            Assert.Equal(8m, journal.TranDocs.Rows[0]["SickHours"]);
            Assert.Equal(3, journal.TranLines.Rows[0]["PaymentItem"]);
            Assert.Equal(new object[] { 8, 9 }, Column(journal.TranLinks, "DocumentTo"));
        }

        [Fact]
        public void BrokenChainDamagedDateAndUncachedFileAreReported()
        {
            IReader broken = Open(
                CompanyFile.Table("[1 TransactionHeaders]", "nKey|sTranType|kFirstTran", "1|SalOrder|5"),
                CompanyFile.Table("[2 TransactionDetails]", "nKey|kEntity|kNextTran", "5|0|6"));
            IReader badDate = Open(CompanyFile.Table("[1 TransactionHeaders]", "nKey|dDate|sTranType|kFirstTran", "1|03/33/2008|SalOrder|0"));
            IReader uncached = new QuickBooksConnection(CompanyFile.Make("2008")).Reader;

            DalroNexException badKey = Assert.Throws<DalroNexException>(() => new SalesOrderAdapter().Fill(broken));
            InvalidDateFormatException date = Assert.Throws<InvalidDateFormatException>(() => new SalesOrderAdapter().Fill(badDate));
            DalroNexException notRead = Assert.Throws<DalroNexException>(() => new ChartOfAccountAdapter().Fill(uncached));

            Assert.Equal(OfficeQErrorCode.QBERROR_RECORD_BAD_KEY, badKey.ErrorCode);
            Assert.Equal("03/33/2008", date.Date);
            Assert.Equal(OfficeQErrorCode.QBERROR_FILE_NOT_READ, notRead.ErrorCode);
        }

        private static object[] Column(DataTable table, string column)
        {
            object[] values = new object[table.Rows.Count];
            for (int i = 0; i < values.Length; i++)
                values[i] = table.Rows[i][column];
            return values;
        }
    }
}
