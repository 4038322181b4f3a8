// Stand-in for the host accounting program's CyveVo.DataAccess.Custom.EntityFilters: the filters of the
// account pickers. An account's type (tAccount.nType) is its class: 1 bank, 4 revenue (as the company's
// rows in simply_company.sql); a list of classes is a mask with bit (type - 1) set for each class it takes.
using LorriTo.DataAccess.Support;

namespace CyveVo.DataAccess.Custom.EntityFilters
{
    /// <summary>The accounts a sale's revenue may go to.</summary>
    public class DefaultRevAcctFilter : RowFilter
    {
        public const short RevenueType = 4;

        public DefaultRevAcctFilter()
            : base("nType = ?", RevenueType)
        {
        }
    }

    /// <summary>The accounts of the classes of the mask that an entry may use.</summary>
    public class AcctEnterListFilter : RowFilter
    {
        public AcctEnterListFilter(int classes)
            : base("nType > 0 AND (? >> (nType - 1)) & 1 = 1", classes)
        {
        }
    }
}
