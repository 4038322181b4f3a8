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
    }
}
