// Stand-in for the host accounting program's CyveVo.DataAccess.EntityFilters: the filters of the sync
// tables' lists.
using LorriTo.DataAccess.Support;

namespace CyveVo.DataAccess.EntityFilters
{
    public class SDataUUIDByUUIDFilter : RowFilter
    {
        public SDataUUIDByUUIDFilter(string uuid)
            : base("sGuid = ?", uuid)
        {
        }
    }

    public class SDataUUIDByTableFilter : RowFilter
    {
        public SDataUUIDByTableFilter(int table)
            : base("nTable = ?", table)
        {
        }
    }

    public class SDataUUIDPerferredByTableAndForeignIdFilter : RowFilter
    {
        public SDataUUIDPerferredByTableAndForeignIdFilter(int table, int foreignId)
            : base("nTable = ? AND lForeignId = ? AND bPreferred <> 0", table, foreignId)
        {
        }
    }

    public class SDataUuidByForeignIdFilter : RowFilter
    {
        public SDataUuidByForeignIdFilter(int table, int foreignId, bool preferred)
            : base("nTable = ? AND lForeignId = ? AND bPreferred = ?", table, foreignId, preferred)
        {
        }
    }

    public class SDataNodeByURLFilter : RowFilter
    {
        public SDataNodeByURLFilter(string url)
            : base("sUrl = ?", url)
        {
        }
    }

    public class SDataDigestByNodeAndTableFilter : RowFilter
    {
        public SDataDigestByNodeAndTableFilter(int table, int nodeId)
            : base("nTable = ? AND lNodeId = ?", table, nodeId)
        {
        }
    }
}
