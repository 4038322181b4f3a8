// Stand-in for the host accounting program's LorriTo.DataAccess.GenericDLO: runs a given SELECT on the
// company database and hands back its rows.
using System.Data;
using Sage.DALRONO.RALNONO.Framework.DataAccess;

namespace LorriTo.DataAccess
{
    public class GenericDLO
    {
        private static readonly GenericDLO s_instance = new GenericDLO();

        public static GenericDLO Instance
        {
            get { return s_instance; }
        }

        public DataSet RunSelectQuery(string sql, DbOperationContext operation)
        {
            DataSet result = new DataSet();
            using (IDbCommand command = operation.CreateCommand(sql))
            {
                DbManager.Instance.FillDataAdapter(DbManager.Instance.CreateDataAdapter(command), result);
            }
            return result;
        }
    }
}
