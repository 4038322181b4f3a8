/*
 * Cursor over a report's ordinary filter rows: report_entity rows of entity type 3 joined to their
 * expression, ordered by report and sequence. MetadataBase copies the current row into the tagged
 * properties, and Operator, OperatorDescription and FilterType translate the stored codes.
 * SQLStatement walks these filters first when building the WHERE clause, using FieldName,
 * Operator, FilterValue and the OR and bracket flags.
 */
namespace Evdavia.NET.Metadata
{
    public class ReportFilter : MetadataBase
    {
        /// <summary>
        /// The report's ID restricts the query, and its connection string feeds the base GData.
        /// </summary>
        Report _report;

        internal ReportFilter(Report report):
            base(report.SVDConnectionString)
        {
            this._report = report;
            this.SetData("select expression.source, expression.adType, report_entity.* from report_entity " +
                         "inner join expression on report_entity.entity_id = expression.id where report_entity_type_id = 3 and report_id = " +
                          this._report.ID.ToString() +"  order by report_id, sequence_id");
        }

        /// <summary>
        /// Restricts the same query to report_entity rows with the given id.
        /// </summary>
        internal ReportFilter(Report report, int filterID) :
            base(report.SVDConnectionString)
        {
            this._report = report;
            this.SetData("select expression.source, expression.adType, report_entity.* from report_entity " +
                         "inner join expression on report_entity.entity_id = expression.id where report_entity_type_id = 3 and report_id = " +
                          this._report.ID.ToString() + " and report_entity.id = " + filterID.ToString() + "  order by report_id, sequence_id");
        }

        [MetaDataField("id", typeof(int ))]
        public int ID { get; set; }

        [MetaDataField("name",typeof(string))]
        public string Name { get; set; }

        [MetaDataField("source", typeof(string))]
        public string FieldName { get; set; }

        [MetaDataField("operator_id",typeof(int))]
        public int OperatorID { get; set; }

        public string Operator
        {
            get
            {
                // Maps codes 1 to 7 to comparison text; 6 gives "Like" and any other code gives a
                // marker string.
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
                // Same codes as Operator, as readable labels.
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

        string _filtervalue;
        [MetaDataField("comparator", typeof(string))]
        public string FilterValue
        {
            get
            {
                //if this is a normal filter
                if (this.FilterTypeID == 0)
                {
                    // Normal filters return the stored literal. SQLStatement then prepares it with
                    // FilterValueADODBDataType.
                    return _filtervalue;
                }

                //if we get down here, we need to perform a lookup on the expression table to get the lhs field to compare against
                string sql = "select source from expression where id = " + int.Parse(_filtervalue).ToString();
                // Column-to-column filters store an expression id. int.Parse throws if the text is
                // not an integer, and each read runs a new query for that expression's source,
                // which SQLStatement writes unquoted.
                return this._GData.GetDataValue(sql).ToString();
            }
            set
            {
                _filtervalue = value;
            }
        }

        /// <summary>
        /// Data type code of the joined expression, used only when preparing a literal value.
        /// </summary>
        [MetaDataField("adType",typeof(int))]
        public int FilterValueADODBDataType { get; set; }

        [MetaDataField("filt_type",typeof(int))]
        public int FilterTypeID { get; set; }

        public string FilterType
        {
            get
            {
                // 0 and 1 match the two branches in FilterValue; other values read as unknown, and
                // FilterValue then treats them like type 1.
                switch (FilterTypeID)
                {
                    case 0:
                        return "Normal Filter";
                    case 1:
                        return "Column To Column Filter";
                    default:
                        return "UNKNOWN FILTER TYPE";
                }
            }
        }


        /// <summary>
        /// Non-"0" column text makes this true. SQLStatement then places OR before this filter
        /// instead of AND, except for the first one.
        /// </summary>
        [MetaDataField("boolean_or_filter", typeof(bool))]
        public bool UseORLogic { get; set; }

        [MetaDataField("pre_logic_breaker", typeof(bool))]
        public bool UseOpenBracket { get; set; }

        /// <summary>
        /// A close flag with no matching open flag on the same filter makes SQLStatement bracket
        /// the whole WHERE text accumulated so far.
        /// </summary>
        [MetaDataField("suf_logic_breaker", typeof(bool))]
        public bool UseCloseBracket { get; set; }
    }
}
