using System;
using System.Data;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema
{
	/// <summary>
	/// The IOrderQuoteTransDocRow interface..
	/// </summary>
	public interface IOrderQuoteTransDocRow : ITransDocRow
	{
		#region Properties
		int Terms { get; }

		string Address1 { get; }
		string Address2 { get; }
		string Address3 { get; }
		string Address4 { get; }
		string Address5 { get; }
		string City { get; }
		string State { get; }
		string PostalCode { get; }
		string Country { get; }

		string CompanyAddress1 { get; }
		string CompanyAddress2 { get; }
		string CompanyAddress3 { get; }
		string CompanyAddress4 { get; }
		string CompanyAddress5 { get; }
		string CompanyCity { get; }
		string CompanyState { get; }
		string CompanyPostalCode { get; }
		string CompanyCountry { get; }

		// only for IIF
		int SalesRepKey { get; }
		int CustomerMessage { get; }
		DateTime ShipDate { get; }
		int ShipmentMethod { get; }
		#endregion
	}

	/// <summary>
	/// The IOrderQuoteTransLinesRow interface.
	/// </summary>
	public interface IOrderQuoteTransLinesRow : ITransLinesRow
	{
		#region Properties

		// only for IIF
		int SalesTaxKey { get; }
		string AutoTax { get; }
		DateTime Due { get; }
		uint Item { get; }
		string ItemType { get; }
		decimal ItemCount { get; }
		string UnitPrice { get; }
		decimal InvoicedCount { get; }
		decimal ReceivedCount { get; }
		string IsClosed { get; }
		string IsInvoiced { get; }
		string IsReceived { get; }
		#endregion
	}

	/// <summary>
	/// The IReceiptPaymentLine interface.
	/// </summary>
	public interface IReceiptPaymentLine : ITransLinesRow
	{
		// only for IIF
		#region Properties
		uint Item { get; }
		DateTime Due { get; }
		string Paid { get; }
		#endregion
	}

	/// <summary>
	/// The ITransDocRow interface.
	/// </summary>
	public interface ITransDocRow
	{
		#region Properties
		int Key { get; }
		DateTime Date { get; }
		string DocumentNumber { get; }
		int FirstTransaction { get; }
		string Memo { get; }
		int FirstLink { get; }
		string TransactionType { get; }
		int Currency { get; }
		#endregion

	}

	/// <summary>
	/// The ITransDocTable interface.
	/// </summary>
	public interface ITransDocTable
	{
		#region Properties
		int Count { get; }

		#endregion
	}
	/// <summary>
	/// The ITransLinesRow interface.
	/// </summary>
	public interface ITransLinesRow
	{
		#region Properties
		uint Entity { get; }
		DateTime Date { get; }
		string DocumentNumber { get; }
		uint Line { get; }
		int Key { get; }
		int NextTransaction { get; }
		string Memo { get; }
		uint Account { get; set; }
		string AccountType { get; }
		decimal Amount { get; }
		string EntityType { get; }
		string DocumentMain { get; }
		string TransactionType { get; }
		decimal NetAmount { get; }
		#endregion
	}

	/// <summary>
	/// The ITransLinkRow interface.
	/// </summary>
	public interface ITransLinkRow
	{
        #region Properties
        int Key { get; }
		string TransactionType { get; }
		int DocumentFrom { get; }
		string TransactionTypeTo { get; }
		int DocumentTo { get; }
		DateTime Date { get; }
		decimal Amount { get; }
		decimal Balance { get; }
		string LinkType { get; }
		int NextLink { get; }
		#endregion
	}

	/// <summary>
	/// The ITransactionDataSet interface.
	/// </summary>
	public interface ITransactionDataSet
	{
		#region Properties
		DataTable TranDocsTable { get; }

		DataTable TranLinesTable { get; }

		DataTable TranLinksTable { get; }
		#endregion
	}

	/// <summary>
	/// The ITransactionLinkFromDataSet interface...this is used for the Receipts Against Inv. case.
	/// It requires additional table for the link from data.
	/// </summary>
	public interface ITransactionLinkFromDataSet : ITransactionDataSet
	{
        #region Properties
        DataTable TranLinksFromTable { get; }
		#endregion
	}

	/// <summary>
	/// The IUnPaidHistInvoiceTransDocRow interface.
	/// </summary>
	public interface IUnPaidHistInvoiceTransDocRow : ITransDocRow
	{
		#region Properties
		// only for IIF	
		int Terms { get; }
		#endregion
	}

	/// <summary>
	/// The IUnPaidHistInvoiceTransLinesRow interface.
	/// </summary>
	public interface IUnPaidHistInvoiceTransLinesRow : ITransLinesRow
	{
		#region Properties
		string NoPost { get; }
		string Paid { get; }
		int SalesTaxKey { get; }
		decimal BalanceDue { get; }
		int DocKey { get; }
		string AutoTax { get; }
		DateTime Due { get; }
		uint Item { get; }
		string ItemType { get; }
		decimal AmountForeignCurr { get; }
		decimal BalanceDueForeignCurr { get; }
		decimal ExchangeRate { get; }
		decimal HomeAmount { get; }
		#endregion
    }
}
