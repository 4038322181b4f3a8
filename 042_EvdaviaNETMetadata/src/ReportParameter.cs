/*
 * Cursor over a report's parameter rows: report_entity rows of entity type 4 joined to their
 * expression, including its lookup type and stored lookup text. Value starts as the stored
 * comparator default, and SQLStatement prepares it for the field's type and writes it into the
 * WHERE clause. LookupSQL picks a pick-list query by lookup type: built over the report's FROM
 * clause, taken as stored, or built over the field's table. GetLookupData runs that query against
 * the report's data connection, not the metadata database.
 */
using System;
using System.Data;

namespace Evdavia.NET.Metadata
{
    public class ReportParameter : MetadataBase
    {
        Report _report;

        internal ReportParameter(Report report):
            base(report.SVDConnectionString)
        {
            this._report = report;
            this.SetData("select expression.lookup_type, expression.lookup, expression.source, expression.adType, report_entity.* from report_entity " +
                         "inner join expression on report_entity.entity_id = expression.id where report_entity_type_id = 4 and report_id = " +
                          this._report.ID.ToString() +"  order by report_id, sequence_id");
            // Value has no MetaDataField tag, so it takes the first row's default here and
            // MoveNext does not change it.
            this.Value = this.DefaultValue;
        }

        internal ReportParameter(Report report, int parameterID) :
            base(report.SVDConnectionString)
        {
            this._report = report;
            this.SetData("select expression.lookup_type, expression.lookup, expression.source, expression.adType, report_entity.* from report_entity " +
                         "inner join expression on report_entity.entity_id = expression.id where report_entity_type_id = 4 and report_id = " +
                          this._report.ID.ToString() + " and report_entity.id = " + parameterID.ToString() + "  order by report_id, sequence_id");
            // Same start-up rule as above, for the row selected by id.
            this.Value = this.DefaultValue;
        }

        [MetaDataField("id", typeof(int))]
        public int ID { get; set; }

        [MetaDataField("name", typeof(string))]
        public string Name { get; set; }

        [MetaDataField("source", typeof(string))]
        public string FieldName { get; set; }

        [MetaDataField("adType", typeof(int))]
        public int FieldADODBDataType { get; set; }

        /// <summary>
        /// Not tagged and not assigned here, so it stays null unless a caller sets it.
        /// </summary>
        public string Description { get; set; }

        [MetaDataField("operator_id", typeof(int))]
        public int OperatorID { get; set; }

        public string Operator
        {
            get
            {
                switch (OperatorID)
                {
                    case 1:
                        return "=";
                    case 2:
                        return ">";
                    case 3:
                        return "<";
                    case 4:
                        return "<=";
                    case 5:
                        return ">=";
                    case 6:
                        return "Like";
                    case 7:
                        return "<>";
                    default:
                        return "UNKNOWN OPERATOR";
                }
            }
        }

        public string OperatorDescription
        {
            get
            {
                switch (OperatorID)
                {
                    case 1:
                        return "Equal To";
                    case 2:
                        return "Greater Than";
                    case 3:
                        return "Less Than";
                    case 4:
                        return "Less Than Or Equal To";
                    case 5:
                        return "Greater Than Or Equal To";
                    case 6:
                        return "Like";
                    case 7:
                        return "Not Equal To";
                    default:
                        return "UNKNOWN OPERATOR";
                }
            }
        }

        /// <summary>
        /// Caller-supplied value. SQLStatement passes every parameter's value through the
        /// connection's value preparation, unlike column-to-column filters.
        /// </summary>
        public string Value { get; set; }

        [MetaDataField("comparator",typeof(string))]
        public string DefaultValue { get; set; }

        [MetaDataField("lookup_type",typeof(int))]
        public int LookupTypeID { get; set; }

        [MetaDataField("lookup",typeof(string))]
        public string InternalLookupData { get; set; }

        public bool IsDateLookup
        {
            get
            {
                // These four type codes count as date fields. A date parameter has a lookup even
                // when LookupSQL is empty.
                if (FieldADODBDataType == 7 || FieldADODBDataType == 133 || FieldADODBDataType == 134 || FieldADODBDataType == 135)
                {
                    return true;
                }
                return false;
            }
        }

        public bool HasLookup
        {
            get
            {
                // True for date fields, or when LookupSQL yields a non-empty string.
                return IsDateLookup || !string.IsNullOrEmpty(LookupSQL);
            }
        }

        public string LookupSQL
        {
            get
            {
                // Type 1 builds a query over the report's own FROM clause, 2 returns the stored
                // lookup text as is, and 3 queries the field's table directly. Other values give
                // "", which HasLookup treats as no lookup.
                switch (LookupTypeID)
                {
                    case 1:
                        return GetLookupSQLFromContainer(this.FieldName);
                    case 2:
                        return this.InternalLookupData;
                    case 3:
                        return GetLookupSQLFromBaseTable(this.FieldName);
                    default:
                        return "";
                }
            }
        }

        [MetaDataField("boolean_or_filter", typeof(bool))]
        public bool UseORLogic { get; set; }

        [MetaDataField("pre_logic_breaker", typeof(bool))]
        public bool UseOpenBracket { get; set; }

        [MetaDataField("suf_logic_breaker", typeof(bool))]
        public bool UseCloseBracket { get; set; }

        private string GetLookupSQLFromBaseTable(string tableFieldPair)
        {
            // FieldName must be in table.field form, since without a dot the [1] index throws.
            // Only the text before the first dot is used as the table name.
            string en_name = tableFieldPair.Split(new string[] { "." }, StringSplitOptions.None)[0];
            string en_fieldname = tableFieldPair.Split(new string[] { "." }, StringSplitOptions.None)[1];

            string toret = "SELECT ";
            if (this._report.Connection.SupportsDistinct)
            {
                toret += "DISTINCT ";
            }

            // For example, "orders.city" gives "SELECT DISTINCT orders.city FROM orders ORDER BY
            // orders.city" when the connection supports DISTINCT.
            toret += tableFieldPair + " FROM " + en_name + " ORDER BY " + tableFieldPair;

            return toret;
        }

        private string GetLookupSQLFromContainer(string tableFieldPair)
        {
            string toret = "SELECT ";
            if (this._report.Connection.SupportsDistinct)
            {
                toret += "DISTINCT ";
            }
            // SQLStatement's FROMClause already starts with "FROM ", so this yields text such as
            // "SELECT DISTINCT t.f FROM t ORDER BY t.f".
            toret += tableFieldPair + " " + this._report.SQLStatement.FROMClause + " ORDER BY " + tableFieldPair;

            return toret;
        }

        public DataTable GetLookupData()
        {
            
            // Uses the report's data connection rather than the metadata connection held by the
            // base class.
            GData data = new GData(this._report.DataConnectionString);

            DataTable dt = new DataTable();
            dt = data.GetDataTable(this.LookupSQL);

            return dt;
        }
    }
}
