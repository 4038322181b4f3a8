// Stand-in for the host accounting program's Simply.Domain.Utility.TaxCodeUtil: whether a tax code can be
// used on a transaction (of the receivables ledger for TaxCodeUtilAR).
using LorriTo.Domain.Entities;

namespace Simply.Domain.Utility
{
    public class TaxCodeUtil
    {
        /// <summary>A tax code is valid while it is active and each of its taxes exists.</summary>
        public virtual bool IsValid(TaxCode taxCode, int taxRevision)
        {
            if (taxCode.Inactive)
            {
                return false;
            }
            foreach (TaxCodeDetail detail in taxCode.TaxCodeDetails)
            {
                if (TaxInfoCache.Instance.GetTaxAuth(detail.TaxAuthID, taxRevision) == null)
                {
                    return false;
                }
            }
            return true;
        }
    }

    public class TaxCodeUtilAR : TaxCodeUtil
    {
    }
}
