using System;
using System.Collections.Generic;
using System.Data;

namespace Evdavia.NET.Metadata
{
    /// <summary>
    /// A report definition: its row of the report table, its parameters, filters and aggregate
    /// filters (report_entity types 4, 3 and 7), the sub-reports of a union report (type 9) and the
    /// connection its data is read through (that of its source container, type 1).
    /// </summary>
    public class Report : MetadataBase
    {
        const int UNION_REPORT = 3;
        const int ETL_UNION_REPORT = 10;

        string _tenantCode;
        List<Report> _subReports;
        List<ReportParameter> _parameters;
        List<ReportFilter> _filters;
        List<ReportAggregateFilter> _aggregateFilters;
        ReportConnection _connection;
        SQLStatement _sqlStatement;

        public Report(string svdConnectionString, int id, string tenantCode) :
            base(svdConnectionString)
        {
            this._tenantCode = tenantCode;
            this.ID = id;
            this.SetData("select * from report where id = ?", id);
        }

        [MetaDataField("id", typeof(int))]
        public int ID { get; set; }

        [MetaDataField("name", typeof(string))]
        public string Name { get; set; }

        public bool IsUnionReport
        {
            get
            {
                if (Count == 0 || this.DataRow["consolidator"] is DBNull)
                {
                    return false;
                }
                int reportType = Convert.ToInt32(this.DataRow["consolidator"]);
                return reportType == UNION_REPORT || reportType == ETL_UNION_REPORT;
            }
        }

        public List<Report> SubReports
        {
            get
            {
                if (_subReports == null)
                {
                    _subReports = new List<Report>();
                    foreach (int id in GetEntityIDs(9, "entity_id"))
                    {
                        _subReports.Add(new Report(this.SVDConnectionString, id, this._tenantCode));
                    }
                }
                return _subReports;
            }
        }

        public List<ReportParameter> Parameters
        {
            get
            {
                if (_parameters == null)
                {
                    _parameters = new List<ReportParameter>();
                    foreach (int id in GetEntityIDs(4, "id"))
                    {
                        _parameters.Add(new ReportParameter(this, id));
                    }
                }
                return _parameters;
            }
        }

        public List<ReportFilter> Filters
        {
            get
            {
                if (_filters == null)
                {
                    _filters = new List<ReportFilter>();
                    foreach (int id in GetEntityIDs(3, "id"))
                    {
                        _filters.Add(new ReportFilter(this, id));
                    }
                }
                return _filters;
            }
        }

        public List<ReportAggregateFilter> AggregateFilters
        {
            get
            {
                if (_aggregateFilters == null)
                {
                    _aggregateFilters = new List<ReportAggregateFilter>();
                    foreach (int id in GetEntityIDs(7, "id"))
                    {
                        _aggregateFilters.Add(new ReportAggregateFilter(this, id));
                    }
                }
                return _aggregateFilters;
            }
        }

        public ReportConnection Connection
        {
            get
            {
                if (_connection == null)
                {
                    _connection = new ReportConnection(this);
                }
                return _connection;
            }
        }

        public string DataConnectionString
        {
            get { return this.Connection.ConnectionString; }
        }

        public SQLStatement SQLStatement
        {
            get
            {
                if (_sqlStatement == null)
                {
                    _sqlStatement = new SQLStatement(this);
                }
                return _sqlStatement;
            }
        }

        /// <summary>
        /// The given field of the report's entities of one type, in their order.
        /// </summary>
        List<int> GetEntityIDs(int entityTypeID, string fieldName)
        {
            List<int> ids = new List<int>();
            DataTable dt = this._GData.GetDataTable("select " + fieldName + " from report_entity where report_entity_type_id = ?" +
                                                    " and report_id = ? order by sequence_id, id", entityTypeID, this.ID);
            foreach (DataRow dr in dt.Rows)
            {
                ids.Add(Convert.ToInt32(dr[0]));
            }
            return ids;
        }
    }
}
