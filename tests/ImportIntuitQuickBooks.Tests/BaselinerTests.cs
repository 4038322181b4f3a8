using System.Collections.Specialized;
using Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks;
using Xunit;

namespace ImportIntuitQuickBooks.Tests
{
    public class BaselinerTests
    {
        private static IReader Open(string path)
        {
            IReader reader = new QuickBooksConnection(path).Reader;
            Assert.Equal(0, reader.CacheDatabase(path, string.Empty));
            return reader;
        }

        private static string Read(IReader reader, RepresentativeQBTables table, int index)
        {
            string record = string.Empty;
            Assert.Equal(index, reader.FindRecordByPosition(table, index, ref record));
            return record;
        }

        [Fact]
        public void AddressIsSplitIntoLinesCityStateAndZip()
        {
            IReader reader = Open(CompanyFile.Make("2008", CompanyFile.Table("[21 Vendor]",
                "nKey|sName|sAddr1|sAddr2|sAddr3|sAddr4|sAddr5",
                "7|Acme|Acme Supplies Inc.|12 Main St|Springfield, IL 62701-1234||")));

            string record = Read(reader, RepresentativeQBTables.Vendor, 0);

            Assert.Equal("Acme Supplies Inc.", reader.GetColumnValue(record, "sAddr1"));
            Assert.Equal("12 Main St", reader.GetColumnValue(record, "sAddr2"));
            Assert.Equal("", reader.GetColumnValue(record, "sAddr3"));
            Assert.Equal("Springfield", reader.GetColumnValue(record, "sCity"));
            Assert.Equal("IL", reader.GetColumnValue(record, "sState"));
            Assert.Equal("62701-1234", reader.GetColumnValue(record, "sPostalCode"));
            Assert.Equal("Acme", reader.GetColumnValue(record, "sName"));
        }

        [Theory]
        [InlineData("Bolt|400 Harbor Rd|Suite 9|Portland OR 97201|", "Bolt|400 Harbor Rd|Suite 9||", "Portland", "OR", "97201")]
        [InlineData("Mill|88 River Lane|Toronto ON||", "Mill||88 River Lane Toronto ON||", null, null, null)]
        [InlineData("Far|1 Very Long Street Name Of The West|Block 12 Unit 300 North Tower||", "Far||1 Very Long Street Name Of The| West Block 12 Unit 300 North |", null, null, null)]
        [InlineData("Post|Box 9|97201||", "Post|Box 9|||", "", null, "97201")]
        public void AddressRules(string lines, string expectedLines, string city, string state, string zip)
        {
            NameValueCollection columns = new NameValueCollection();
            columns.Add("addressLines", "sAddr{0}");
            columns.Add("city", "sCity");
            columns.Add("state", "sState");
            columns.Add("zip", "sPostalCode");
            NameValueCollection record = new NameValueCollection();
            string[] values = lines.Split('|');
            for (int i = 0; i < 5; i++)
                record["sAddr" + (i + 1)] = values[i];

            new OfficeQBehaviorBaseliner(null).ParseAndAssignAddress(columns, record);

            Assert.Equal(expectedLines, string.Join("|", record["sAddr1"], record["sAddr2"], record["sAddr3"], record["sAddr4"], record["sAddr5"]));
            Assert.Equal(city, record["sCity"]);
            Assert.Equal(state, record["sState"]);
            Assert.Equal(zip, record["sPostalCode"]);
        }

        [Fact]
        public void TransactionWithoutAddressTakesTheAddressOfItsVendor()
        {
            IReader reader = Open(CompanyFile.Make("2008",
                CompanyFile.Table("[21 Vendor]", "nKey|sName|sAddr1|sAddr2|sAddr3", "4|Bolt|Bolt Freight|400 Harbor Rd|Portland, OR 97201"),
                CompanyFile.Table("[1 TransactionHeaders]", "nKey|sTranType|kFirstTran", "1|VendBill|10", "2|Check|11"),
                CompanyFile.Table("[2 TransactionDetails]", "nKey|kEntity|kNextTran", "10|4|0", "11|4|0")));

            string bill = Read(reader, RepresentativeQBTables.TransactionHeaders, 0);
            string check = Read(reader, RepresentativeQBTables.TransactionHeaders, 1);

            Assert.Equal("Bolt Freight", reader.GetColumnValue(bill, "sAddr1"));
            Assert.Equal("400 Harbor Rd", reader.GetColumnValue(bill, "sAddr2"));
            Assert.Equal("Portland", reader.GetColumnValue(bill, "sCity"));
            Assert.Equal("97201", reader.GetColumnValue(bill, "sPostalCode"));
            Assert.Equal("", reader.GetColumnValue(check, "sAddr1"));
        }

        [Fact]
        public void InventoryAssemblyGetsItsComponentLines()
        {
            IReader reader = Open(CompanyFile.Make("2008",
                CompanyFile.Table("[7 InventoryItem]", "nKey|sName|nGroupCnt", "5|Gift basket|2", "6|Apple|0"),
                CompanyFile.Table("[38 InventoryLine]", "nKey|kItem1|rCount1|kItem2|rCount2|kItem3|rCount3", "5|6|3|8|1|9|4")));

            string basket = Read(reader, RepresentativeQBTables.InventoryItem, 0);
            string apple = Read(reader, RepresentativeQBTables.InventoryItem, 1);

            NameValueCollection fields = ((DalronexReader)reader).ConvertRecordToMatrix(basket);
            Assert.Equal(new[] { "nKey", "sName", "nGroupCnt", "kItem1", "rCount1", "kItem2", "rCount2" }, fields.AllKeys);
            Assert.Equal("6|3|8|1", string.Join("|", fields["kItem1"], fields["rCount1"], fields["kItem2"], fields["rCount2"]));
            Assert.Null(reader.GetColumnValue(apple, "kItem1"));
        }

        [Fact]
        public void EmployeeGetsItsPayrollExtensionFields()
        {
            IReader reader = Open(CompanyFile.Make("2008",
                CompanyFile.Table("[9 Employee]", "nKey|sName", "3|Ann Lee"),
                CompanyFile.Table("[10 PayrollExt]", "nKey|sPayPeriod|mSalary", "3|Weekly|52000.00")));

            string employee = Read(reader, RepresentativeQBTables.Employee, 0);

            Assert.Equal("3", reader.GetColumnValue(employee, "nKey"));
            Assert.Equal("Ann Lee", reader.GetColumnValue(employee, "sName"));
            Assert.Equal("Weekly", reader.GetColumnValue(employee, "sPayPeriod"));
            Assert.Equal("52000.00", reader.GetColumnValue(employee, "mSalary"));
        }
    }
}
