using System.Data;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema
{
    /// <summary>
    /// The vendors read from the company file (table Vendor).
    /// </summary>
    public class VendorDataSet : DataSet
    {
        public VendorDataSet() : base("VendorDataSet")
        {
            ListTables.Add(this, "Vendor",
                "Key", typeof(int), "nKey",
                "Name", typeof(string), "sName",
                "CompanyName", typeof(string), "sCompanyName",
                "Address1", typeof(string), "sAddr1",
                "Address2", typeof(string), "sAddr2",
                "Address3", typeof(string), "sAddr3",
                "Address4", typeof(string), "sAddr4",
                "Address5", typeof(string), "sAddr5",
                "City", typeof(string), "sCity",
                "State", typeof(string), "sState",
                "PostalCode", typeof(string), "sPostalCode",
                "Phone", typeof(string), "sPhone",
                "Contact", typeof(string), "sContact",
                "Terms", typeof(int), "kTerms",
                "VendorType", typeof(int), "kVendType",
                "Balance", typeof(decimal), "mBalance",
                "Currency", typeof(int), "kCurrency",
                "InActive", typeof(string), "bInactive");
        }
    }
}
