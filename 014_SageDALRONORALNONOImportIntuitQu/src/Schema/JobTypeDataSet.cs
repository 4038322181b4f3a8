using System.Data;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema
{
    /// <summary>
    /// The job types read from the company file (table JobType).
    /// </summary>
    public class JobTypeDataSet : DataSet
    {
        public JobTypeDataSet() : base("JobTypeDataSet")
        {
            ListTables.Add(this, "JobType",
                "Key", typeof(int), "nKey",
                "Name", typeof(string), "sName",
                "Parent", typeof(int), "kParent",
                "InActive", typeof(string), "bInactive");
        }
    }
}
