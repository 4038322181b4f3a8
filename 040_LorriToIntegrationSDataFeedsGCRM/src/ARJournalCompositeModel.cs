using System.Data;
using System.Globalization;

using Sage.Common.Syndication;
using LorriTo.Domain.Entities;

using Simply.SData.Utility;
using Simply.Domain.Utility;

using LorriTo.DataAccess;

namespace LorriTo.Integration.SData.Feeds.GCRM
{
    /// <summary>
    /// BillingBoss Journals CompositeModel
    /// </summary>
    abstract public class ARJournalCompositeModel : APARJournalCompositeModel
    {
        #region Constructor
        /// <summary>
        /// Constructs an ARJournalCompositeModel object.
        /// </summary>
        public ARJournalCompositeModel()
        {

        }
        #endregion

        #region Abstract methods/properties

        /// <summary>
        /// Gets The proper SQL query to detect the invoices or receipts 
        /// that have been used for SPS authorizations.
        /// </summary>
        abstract protected string GetCheckSPSAuthCodeQuery();
        #endregion

        #region Protected methods and properties

        /// <summary>
        /// Gets the tax code util.
        /// </summary>
        /// <value>The tax code util.</value>
        override protected TaxCodeUtil TaxCodeUtil
        {
            get
            {
                return new TaxCodeUtilAR();
            }
        }
        #endregion
        /// <summary>
        /// Saves the model. for A/R this one requires a special logic for
        /// update SPS transactions.
        /// </summary>
        protected override bool SaveModel()
        {
            if (this.IsUpdate && !string.IsNullOrEmpty(LorriTo.Domain.Entities.Company.Instance.MerchantId)
                && !string.IsNullOrEmpty(LorriTo.Domain.Entities.Company.Instance.MerchantKey)
                && HasSPSTransactions())
            {
                //silently fail
                string message = SimplyLanguage.Instance.GetString(
                        "NET_BBIntegration", "TRANS_HAS_SPS_AUTH");
                SDataLogger.Instance.AddInfo(this.GetName(), message, this.GetRecordType());
                return false;
            }
            return base.SaveModel();
        }

        /// <summary>
        /// Chek whether or not the record MAI is trying to update has been used for SPS
        /// </summary>
        /// <returns>true if SPS transaction, false otherwise</returns>
        protected bool HasSPSTransactions()
        {
            string sql = GetCheckSPSAuthCodeQuery();
            sql = string.Format(CultureInfo.InvariantCulture, sql, this.OriginalVenCusId,
                this.OriginalSourceNum == null ? null : this.OriginalSourceNum.Replace("'", "''"));

            // Hit the db and bring the required information.
            DataSet ds = GenericDLO.Instance.RunSelectQuery(sql,
                ConnectionManager.Instance.GlobalOperation);

            foreach (DataTable definition in ds.Tables)
            {
                foreach (DataRow row in definition.Rows)
                {
                    string authCode = (string)row["sAuthCode"];
                    if (!string.IsNullOrEmpty(authCode))
                    {
                        return true;
                    }


                }
            }

            return false;
        }
    }
}
