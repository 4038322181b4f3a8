// Stand-in for the host accounting program's LorriTo.DataAccess.Custom.SDataDataService (see
// SDataDataService.cs): clearing the sync links when the company changes its invoicing-service account.
using System.Data;
using Sage.DALRONO.RALNONO.Framework.DataAccess;

namespace LorriTo.DataAccess.Custom
{
    public partial class SDataDataService
    {
        /// <summary>Deletes the links (tSDataUUID) of the records to every node but the one of the id.</summary>
        public void ClearLinksExcept(int nodeId)
        {
            bool owned;
            DbOperationContext operation = ConnectionManager.Instance.CurrentOperation(out owned);
            try
            {
                using (IDbCommand command = operation.CreateCommand("DELETE FROM tSDataUUID WHERE lNodeId <> ?"))
                {
                    EntityDLO.AddParameter(command, "lNodeId", DbType.Int32, nodeId);
                    command.ExecuteNonQuery();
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
