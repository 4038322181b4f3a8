namespace Evdavia.NET.Metadata
{
    /// <summary>
    /// The report definitions of a repository (the metabase), as seen by a tenant.
    /// </summary>
    public class Metadata
    {
        string _svdConnectionString;
        string _tenantCode;

        public Metadata(string svdConnectionString, string tenantCode)
        {
            this._svdConnectionString = svdConnectionString;
            this._tenantCode = tenantCode;
        }

        public Report GetReport(int reportID)
        {
            return new Report(this._svdConnectionString, reportID, this._tenantCode);
        }
    }
}
