// Stand-in for the host accounting program's LorriTo.Domain.Entities.SDataDigest: the sync digest of one
// table for one endpoint: the last tick seen from it, when, and its conflict priority. Table tSDataDigest.
using System;
using LorriTo.DataAccess.Support;
using LorriTo.Domain.Entities.Support;

namespace LorriTo.Domain.Entities
{
    [Serializable]
    [RowTable("tSDataDigest")]
    public class SDataDigestDHO : RowDHO
    {
        public int nTable;
        public int lNodeId;
        public int lTick;
        public int nPriority;
        public DateTime? dtDate;
        public DateTime? tmTime;
    }

    public class SDataDigest : RowEntity<SDataDigestDHO>
    {
        public int ID
        {
            get { return Row.lId; }
        }

        public int Table
        {
            get { return Row.nTable; }
            set { Set("Table", ref Row.nTable, value); }
        }

        public int NodeId
        {
            get { return Row.lNodeId; }
            set { Set("NodeId", ref Row.lNodeId, value); }
        }

        public int Tick
        {
            get { return Row.lTick; }
            set { Set("Tick", ref Row.lTick, value); }
        }

        public int Priority
        {
            get { return Row.nPriority; }
            set { Set("Priority", ref Row.nPriority, value); }
        }

        public DateTime? Date
        {
            get { return Row.dtDate; }
            set { Set("Date", ref Row.dtDate, value); }
        }

        public DateTime? Time
        {
            get { return Row.tmTime; }
            set { Set("Time", ref Row.tmTime, value); }
        }
    }
}
