using System.Data;
using System.Data.Common;

namespace Evdavia.NET.Metadata
{
    /// <summary>
    /// The metadata classes' data access: FENVELIN's CData, with the first value of a query.
    /// </summary>
    public class GData : FENVELIN.CData
    {
        public GData(string connectionString)
            : base(connectionString)
        {
        }

        public object GetDataValue(string SQL)
        {
            return this.ExecuteScalar(SQL);
        }

        /// <summary>
        /// The rows of a query whose ? placeholders take the values, in their order, as parameters.
        /// </summary>
        public DataTable GetDataTable(string SQL, params object[] values)
        {
            if (values.Length == 0)
            {
                return base.GetDataTable(SQL);
            }
            DbCommand cmd = this.Connection.CreateCommand();
            cmd.CommandText = SQL;
            foreach (object value in values)
            {
                DbParameter prm = cmd.CreateParameter();
                prm.Value = value;
                cmd.Parameters.Add(prm);
            }
            DataTable dt = new DataTable();
            this.Connection.Open();
            try
            {
                dt.Load(cmd.ExecuteReader());
            }
            finally
            {
                this.Connection.Close();
            }
            return dt;
        }
    }
}
