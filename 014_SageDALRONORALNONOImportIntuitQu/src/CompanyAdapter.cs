/*
 * List adapter for the QuickBooks company entity: it supplies the entity name, a
 * Schema.CompanyDataSet to hold imported rows, and the single representative table to read.
 * GetContainerDataSet creates the dataset once and returns that instance on every later call to
 * the same adapter.
 */
using System.Data;
using RALNONOAdapter = Sage.DALRONO.RALNONO;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
    public class CompanyAdapter : ListDataAdapter
    {
        #region Member Variables
        protected Schema.CompanyDataSet containerDataSet;
        #endregion

        #region Overriden Properties
        public override string FriendlyName
        {
            get
            {
                return QuickBooksEntities.Company.ToString();
            }
        }
        #endregion

        #region Get Container Dataset
        /// <summary>
        /// This method initialiese the container dataset
        /// </summary>
        /// <returns></returns>
        protected override DataSet GetContainerDataSet()
        {
            if (containerDataSet == null)
            {
                containerDataSet = new Schema.CompanyDataSet();
            }

            return containerDataSet;
        }
        #endregion

        #region Get Entity Identifier
        /// <summary>
        /// This method initialise the table as per the Representative entity
        /// </summary>
        protected override RepresentativeQBTables[] GetEntityIdentifiers()
        {
            // A one-element array, because Company is the only representative table this adapter
            // maps.
            RepresentativeQBTables[] representativeQBTables = new RepresentativeQBTables[1];
            representativeQBTables[0] = RepresentativeQBTables.Company;
            return representativeQBTables;
        }
        #endregion
    }
}
