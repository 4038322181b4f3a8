using System;
using Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
	/// <summary>
	/// Adapter fort Liability Adjustment data type.  Overrides SetFilters and FriendlyName only.
	/// Similar to other Adapters.
	/// </summary>
	public class LiabAdjustAdapter : TransactionAdapter
	{
		public override string FriendlyName
		{
			get
			{
				return QuickBooksEntities.LiabilityAdjust.ToString();
			}
		}

		protected override void SetFilters()
		{
			String transactionFilter = String.Format("TransactionType = '{0}'", RepresentativeQBTransactionTypes.LiaAdjst.ToString());
			FilterDataSet = new JournalDataSet();
			FilterCriteria = transactionFilter;
		}
	}

	/// <summary>
	/// Adapter fort Liability Payment data type.  Overrides SetFilters and FriendlyName only.
	/// Similar to other Adapters.
	/// </summary>
	public class LiabPaymentAdapter : TransactionAdapter
	{
		public override string FriendlyName
		{
			get
			{
				return QuickBooksEntities.LiabilityPayment.ToString();
			}
		}

		protected override void SetFilters()
		{
			String transactionFilter = String.Format("TransactionType = '{0}'", RepresentativeQBTransactionTypes.LiabPymt.ToString());
			FilterDataSet = new JournalDataSet();
			FilterCriteria = transactionFilter;
		}
	}

    /// <summary>
	/// Adapter for PriceLevel.  Based on adapters created for other list types--overrides where necessary.
	/// </summary>
	public class PriceLevelAdapter : ListDataAdapter  
	{
        /// <summary>
        /// For internal reference
        /// </summary>
        protected Schema.PriceLevelDataSet containerDataSet;

        /// <summary>
        /// wraps QuickBooksEntities.PriceLevel.ToString()
        /// </summary>
		public override string FriendlyName
		{
			get
			{
				return QuickBooksEntities.PriceLevel.ToString();
			}
		}

        /// <summary>
        /// Returns the appropriate DataSet
        /// </summary>
        /// <returns></returns>
		protected override System.Data.DataSet GetContainerDataSet()
		{
			if(containerDataSet == null)
				containerDataSet = new PriceLevelDataSet();

			return containerDataSet;
		}

        /// <summary>
        /// Returns the QuickBooks entity names representing this entity.
        /// </summary>
        /// <returns></returns>
		protected override RepresentativeQBTables[] GetEntityIdentifiers()
		{
			RepresentativeQBTables[] rgTables = new RepresentativeQBTables[1];
			rgTables[0] = RepresentativeQBTables.PriceLevel;

			return rgTables;
		}
	}

	/// <summary>
	/// Adapter for Purchases - Invoices.  Basically same as checks and Deposits, except
	/// that they contain a TransactionLinks table.
	/// </summary>
	public class PurchasesInvoicesAdapter : TransactionAdapter
	{
        /// <summary>
        /// To keep reference to the dataSet
        /// </summary>
        private InvoicesDataSet invoicesDataSet;

        /// <summary>
        /// wraps QuickBooksEntities.PurchasesInvoices.ToString()
        /// </summary>
        public override string FriendlyName
		{
			get
			{
				return QuickBooksEntities.PurchasesInvoices.ToString();
			}
		}

        /// <summary>
        /// Inherited from TransactionAdapter
        /// </summary>
        protected override bool HasTranLinksFrom
        {
            get
            {
                return true;
            }
        }

        /// <summary>
        /// Sets the filter and creates the DataSet
        /// </summary>
		protected override void SetFilters()
		{
            invoicesDataSet= new InvoicesDataSet();
			String transactionFilter = String.Format("TransactionType = '{0}' OR TransactionType = '{1}'", RepresentativeQBTransactionTypes.VendBill.ToString(), RepresentativeQBTransactionTypes.ItemRcpt.ToString());
			FilterDataSet = invoicesDataSet;
			FilterCriteria = transactionFilter;
		}
	}

}
