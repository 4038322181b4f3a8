/*
 * Names the QuickBooks tables by fixed integer identifiers, which reader methods such as
 * GetRecordCount and FindRecordByKey take.
 */
namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
	/// <summary>
	/// QuickBooks table identifier enumeration
	/// </summary>
	public enum RepresentativeQBTables : int
	{
        //  Id order must be only changed upon deliberate consideration!
        ChartOfAccount          = 0,
        /// <summary>
        /// Members are listed by name, not by value, and some numbers, such as 3 and 4, belong to
        /// no member.
        /// </summary>
        Budget                  = 5,                            
        BillRate                = 40,
        Class                   = 6,
        Company                 = 28,
        CustomerJob             = 14,
        CustomerMessage         = 17,
        CustomerType            = 15,
        Currency                = 41,
        Employee                = 9,
        InventoryItem           = 7,
        InventoryLine           = 38,
        JobType                 = 16,
        OtherName               = 23,
        PaymentMethod           = 19,
        PayrollExt              = 10,
        PayrollItem             = 8,
        PriceLevel              = 36,
        Reconcilliation         = 33,
        SalesTax                = 37,
        Settings                = 29,
        ShipVia                 = 18,
        TaxCode                 = 31,
        Terms                   = 20,
        TimeLine                = 13,
        ToDoNote                = 25,            
        TransactionHeaders      = 1,
        TransactionDetails      = 2,            
        TransactionLinks        = 32,
        UnitOfMeas              = 42,
        Vendor                  = 21,
        VendorType              = 22,
        /// <summary>
        /// A member added below this one needs an explicit value, because left implicit it would
        /// become 36, the same value as PriceLevel.
        /// </summary>
        SalesRep                = 35,            
	}
}
