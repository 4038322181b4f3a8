#region Directives
using System;
using Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema;
#endregion

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
    /// <summary>
    /// The adapter defines a set of rules and instructions that the converter
    /// should set in motion in order to carry out its operation.  This adapter's
    /// purpose is to take the Transaction business rules [RepresentativeQBTables.Journal]
    /// and apply filters and column merges pertinent to the Payroll profile.
    /// </summary>
    public class PayrollAdapter : TransactionAdapter
    {
        #region Required overrides from TransactionAdapter
        /// <summary>
        /// This will let the system know to query only Paycheck records.
        /// </summary>
        protected override void SetFilters()
        {
            string lookup = String.Format("TransactionType = '{0}'", RepresentativeQBTransactionTypes.Paycheck.ToString());

            FilterDataSet = new JournalDataSet();
            FilterCriteria = lookup;
        }
        /// <summary>
        /// Translates into plain english what this adapter will convert.
        /// </summary>
        public override string FriendlyName
        {
            get { return Enum.GetName(typeof(QuickBooksEntities), QuickBooksEntities.Payroll); }
        }
        #endregion
    }
}
