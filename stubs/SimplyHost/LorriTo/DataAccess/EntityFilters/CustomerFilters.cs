// Stand-in for the host accounting program's LorriTo.DataAccess.EntityFilters: the filters of a customer's
// tax exemptions and ship-to addresses.
using System.Collections.Generic;
using System.Text;
using LorriTo.DataAccess.Support;

namespace LorriTo.DataAccess.EntityFilters
{
    public class CustTaxExemptionFilter : RowFilter
    {
        public CustTaxExemptionFilter(int customerId)
            : base("lCusId = ? AND bExempt <> 0", customerId)
        {
        }
    }

    public class DefaultCustShipToFilter : RowFilter
    {
        public DefaultCustShipToFilter(List<int> customerIds)
            : base("bDefault <> 0 AND lCusId IN (" + Marks(customerIds.Count) + ")", customerIds.ConvertAll(id => (object)id).ToArray())
        {
        }

        private static string Marks(int count)
        {
            StringBuilder marks = new StringBuilder("0");
            for (int i = 0; i < count; i++)
            {
                marks.Append(", ?");
            }
            return marks.ToString();
        }
    }
}
