/*
 * Cursor over report folders: distinct groups rows that have at least one group_detail row with
 * member_type 1, ordered by id. Reports builds a Report for each member_id of the current folder
 * and passes along the tenant code kept from the constructor.
 */
using System.Collections.Generic;
using System.Security;
using System.Data;
using System.Data.OleDb;
using System.Data.SqlClient;

namespace Evdavia.NET.Metadata
{
    public class ReportFolder : MetadataBase
    {
        List<Report> _reports;

        int _ID;
        /// <summary>
        /// Stored only to hand to each Report built in Reports.
        /// </summary>
        string _tenantCode;

        internal ReportFolder(string svdConnectionString, string tenantCode):
            base(svdConnectionString)
        {
            this._tenantCode = tenantCode;
            this.SetData("select distinct groups.* from groups inner join group_detail on group_id = groups.id where member_type=1 order by groups.id");
        }

        [MetaDataField("id", typeof(int))]
        public int ID
        {
            get
            {
                return _ID;
            }
            set
            {
                _ID = value;
            }
        }

        [MetaDataField("name", typeof(string))]
        public string Name { get; set; }

        public List<Report> Reports
        {
            get
            {
                // The list is built on first read and then cached. Moving the cursor afterward
                // keeps returning the reports of the folder that was current at that read.
                if (_reports == null)
                {
                    _reports = new List<Report>();
                    string sql = "select member_id from group_detail where group_id = " + this.ID.ToString();
                    DataTable dt = this._GData.GetDataTable(sql);
                    Report rpt;
                    foreach (DataRow dr in dt.Rows)
                    {
                        // member_id must be an int column, since the cast unboxes it directly.
                        rpt = new Report(this.SVDConnectionString, (int)dr["member_id"], this._tenantCode);

                        this._reports.Add(rpt);
                    }
                }
                return _reports;
            }
        }
    }
}
