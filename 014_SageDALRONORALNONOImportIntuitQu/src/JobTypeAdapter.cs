#region Directives
using System;
using System.Data;
using Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema;
#endregion

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
    /// <summary>
    /// The adapter defines a set of rules and instructions that the converter
    /// should set in motion in order to carry out its operation.  This adapter's
    /// purpose is to take the List business rules [RepresentativeQBTables.JobType]
    /// and apply filters and column merges pertinent to the JobType profile.
    /// </summary>
    public class JobTypeAdapter : ListDataAdapter
    {
        #region Declaration section
        /// <summary>
        /// A system geterrated data container defining the structure of the profile
        /// for JobType.
        /// </summary>
        protected Schema.JobTypeDataSet containerDataSet;
        #endregion

        #region Required overrides from ListDataAdapter
        /// <summary>
        /// This will let the system know to call the business rules for a List.
        /// </summary>
        /// <returns></returns>
        protected override RepresentativeQBTables[] GetEntityIdentifiers()
        {
            return new RepresentativeQBTables[]{RepresentativeQBTables.JobType};
        }
        /// <summary>
        /// Translates into plain english what this adapter will convert.
        /// </summary>
        public override string FriendlyName
        {
            get { return Enum.GetName(typeof(QuickBooksEntities), QuickBooksEntities.JobType); }
        }
        /// <summary>
        /// Returns the association data set which holds the profile structure.
        /// </summary>
        /// <returns></returns>
        protected override DataSet GetContainerDataSet()
        {
            if (containerDataSet == null)
            {
                containerDataSet = new Schema.JobTypeDataSet();
            }
            return containerDataSet;
        }
        #endregion
    }
}
