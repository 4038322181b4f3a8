// Stand-in for the host accounting program's LorriTo.Domain.Entities.Collections: the lists of the sync
// tables, loaded by a filter (CyveVo.DataAccess.EntityFilters).
using System.Collections.Generic;
using System.Data;
using LorriTo.DataAccess;
using LorriTo.Domain.Entities.Support;
using Sage.DALRONO.RALNONO.Framework.DataAccess;

namespace LorriTo.Domain.Entities.Collections
{
    public class SDataUUIDList : RowEntityList<SDataUUID, SDataUUIDDHO>
    {
    }

    public class SDataNodeList : RowEntityList<SDataNode, SDataNodeDHO>
    {
    }

    public class SDataDigestList : RowEntityList<SDataDigest, SDataDigestDHO>
    {
    }

    /// <summary>The digest entries of a table: each endpoint's digest row with the endpoint's URL.</summary>
    public class SyncDigestEntryList : List<SyncDigestEntry>
    {
        public void Load(int table)
        {
            Clear();
            bool owned;
            DbOperationContext operation = ConnectionManager.Instance.CurrentOperation(out owned);
            try
            {
                using (IDbCommand command = operation.CreateCommand(
                    "SELECT n.sUrl, d.dtDate, d.tmTime, d.lTick, d.nPriority FROM tSDataDigest d " +
                    "JOIN tSDataNode n ON n.lId = d.lNodeId WHERE d.nTable = ? ORDER BY d.lId"))
                {
                    EntityDLO.AddParameter(command, "nTable", DbType.Int32, table);
                    using (IDataReader reader = command.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            SyncDigestEntry entry = new SyncDigestEntry();
                            entry.Url = reader.GetString(0);
                            entry.Date = reader.IsDBNull(1) ? (System.DateTime?)null : reader.GetDateTime(1);
                            entry.Time = reader.IsDBNull(2) ? (System.DateTime?)null : reader.GetDateTime(2);
                            entry.Tick = System.Convert.ToInt32(reader.GetValue(3));
                            entry.Priority = System.Convert.ToInt32(reader.GetValue(4));
                            Add(entry);
                        }
                    }
                }
            }
            finally
            {
                if (owned)
                {
                    operation.Dispose();
                }
            }
        }
    }
}
