/*
 * Names the QuickBooks transaction types, and the adapters build their filter text from these
 * member names, so renaming a member changes the text they match.
 */
namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
	/// <summary>
	/// QuickBooks transaction type identifier enumeration
	/// </summary>
	public enum RepresentativeQBTransactionTypes : int
	{
        /// <summary>
        /// Values are implicit, from 0 for CustCred to 28 for CustRfnd, so inserting or moving a
        /// member renumbers every member after it.
        /// </summary>
        CustCred          ,
        Deposit            ,
        Estimate            ,
        InvAdjst          ,
        Assembly          ,
        VendBill          ,
        CustInvc         ,
        ItemRcpt          ,
        Journal            ,
        Paycheck           ,
        LiabPymt  ,
        LiaAdjst          ,
        YtdAdjst          ,
        PurchOrd         ,
        CustPymt         ,
        CashSale             ,
        SalOrder           ,
        VendCred          ,
        VendPymt           ,
        Transfer          ,
        CardRfnd             ,
        CardChrg           ,
        TaxPymt           ,
        Check              ,
        CustChrg            ,
        VendChrg         ,
        VendCard           ,
        CustCard          ,
        CustRfnd,
	}

}
