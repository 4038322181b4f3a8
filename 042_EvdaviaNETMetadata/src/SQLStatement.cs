/*
 * Builds a report's SELECT statement from its metadata when constructed, and keeps each clause
 * plus the combined text. The field rows form the select list and the first container row gives
 * the FROM clause. Filters and then parameters form the WHERE clause, and aggregate filters form
 * the HAVING clause plus a GROUP BY over the same field list. Value quoting and name delimiting
 * come from report.Connection, so the output follows that connection's syntax. Union reports get
 * empty strings for every clause.
 */
using System;
using System.Data;

namespace Evdavia.NET.Metadata
{
    public class SQLStatement : MetadataBase
    {
        Report _report;

        public string SELECTClause { get; set; }
        public string FROMClause { get; set; }
        public string WHEREClause { get; set; }
        public string GROUPBYClause { get; set; }
        public string HAVINGClause { get; set; }
        public string ORDERBYClause { get; set; }

        /// <summary>
        /// Concatenation of the SELECT, FROM, WHERE, GROUP BY and HAVING text in that order.
        /// </summary>
        public string FullStatement {get;set;}

        public SQLStatement(Report report):
            base(report.SVDConnectionString)
        {
            _report = report;

            //check if this is a union report, as union reports have no sql/fields/etc
            if (report.IsUnionReport)
            {
                // Returning early skips every metadata query, so a union report needs no field or
                // container rows.
                SELECTClause = "";
                FROMClause = "";
                WHEREClause = "";
                GROUPBYClause = "";
                HAVINGClause = "";
                ORDERBYClause = "";
                FullStatement = "";
                return;
            }

            string groupsql = "";
            string selectclause = "";
            string fromclause = "";
            string whereclause = "";
            string groupbyclause = "";
            string havingclause = "";
            string orderbyclause = "";
            string fullsql = "";
            string sql;

            //first do fields
            sql = "select report_entity.name, expression.source, expression.is_raw_field, expression.adType " +
            "from report_entity " +
                "inner join expression " +
                    "on expression.id = report_entity.entity_id " +
            "where report_id = " + report.ID;

            // Entity type 2 rows supply the select list, read in sequence order.
            sql += " and report_entity_type_id = 2";

            sql += " order by sequence_id";

            DataTable dt = this._GData.GetDataTable(sql);

            foreach (DataRow dr in dt.Rows)
            {
                if (selectclause != "")
                {
                    // Items are separated by a comma and line break, as in "a,\r\nb".
                    selectclause += ",\r\n";
                }
                // is_raw_field must be an int column. For value 2, "=" plus the source goes
                // through the connection's string delimiting and its result becomes the item;
                // otherwise the source text is used as is.
                if ((int)dr["is_raw_field"] == 2)
                {
                    selectclause += report.Connection.GetStringValueDelimited("=" + dr["source"].ToString());
                }
                else
                {
                    selectclause += dr["source"].ToString();
                }
            }

            // Saved before the SELECT prefix so the same list can serve as the GROUP BY list.
            groupsql = selectclause;

            selectclause = "SELECT \r\n" + selectclause;

            //Now the container(s) and the where clause
            sql =
                "select [container].source, " +
                    "       [container].is_join, " +
                    "       connection_type.format, " +
                    "       connection_info.server, " +
                    "       connection_info.[catalog], " +
                    "       connection_info.uid, " +
                    "       connection_info.pwd, " +
                    "       [container].connection_info_id, " +
                    "       entity_id as containerid " +
                "from ((report_entity " +
                    "inner join [container] " +
                        "        on [container].id = report_entity.entity_id) " +
                "      inner join connection_info " +
                    "        on connection_info.id = [container].connection_info_id) " +
                "      inner join connection_type " +
                    "        on connection_type.id = connection_info.connection_type_id " +
                " where report_id = " + report.ID;

            // Entity type 1 rows supply the container whose source becomes the FROM text.
            sql += " and report_entity_type_id = 1";

            dt = this._GData.GetDataTable(sql);

            //build the from clause
            fromclause += "FROM ";
            // Only the first container row is read, and at least one must exist or Rows[0] throws.
            // is_join "3" sends the source to GetGraphicalJoinSQL as join lines; otherwise the
            // source is used as FROM text directly.
            if (dt.Rows[0]["is_join"].ToString() == "3")
            {
                fromclause += GetGraphicalJoinSQL(dt.Rows[0]["source"].ToString());
            }
            else
            {
                fromclause += dt.Rows[0]["source"].ToString();
            }

            //Build the where clause
            foreach (ReportFilter rf in report.Filters)
            {
                // A connector goes before every filter except the first, chosen by that filter's
                // own UseORLogic.
                if (whereclause != "")
                {
                    if (rf.UseORLogic == true)
                    {
                        whereclause += "\r\nOR ";
                    }
                    else
                    {
                        whereclause += "\r\nAND ";
                    }
                }


                if (rf.UseOpenBracket == true)
                {
                    whereclause += "(";
                }

                string filtervalue = rf.FilterValue;

                // Only type 0 values are literals prepared by the connection. Other types already
                // hold an expression source from FilterValue and are written as is.
                if (rf.FilterTypeID == 0)
                {
                    filtervalue = report.Connection.GetValueSQLStatementPrepared(filtervalue, rf.FilterValueADODBDataType);
                }

                whereclause += rf.FieldName + " " + rf.Operator + " " + filtervalue;


                if (rf.UseCloseBracket == true)
                {
                    if (rf.UseOpenBracket == false)
                    {
                        // A close flag without an open flag brackets everything accumulated so
                        // far. Filters A then B, with only a close flag on B, give "(A\r\nAND B
                        // )".
                        whereclause = "(" + whereclause;
                    }
                    whereclause += " )";
                }
            }

            ReportParameter rp;

            // Parameters extend the same WHERE text after the filters, with the same connector and
            // bracket rules.
            for (int i = 0; i < report.Parameters.Count; i++)
            {
                rp = report.Parameters[i];

                if (whereclause != "")
                {
                    if (rp.UseORLogic == true)
                    {
                        whereclause += "\r\nOR ";
                    }
                    else
                    {
                        whereclause += "\r\nAND ";
                    }
                }

                if (rp.UseOpenBracket == true)
                {
                    whereclause += "(";
                }

                string paramvalue = rp.Value;

                // Every parameter value is prepared for its field type, since parameters have no
                // column-to-column form.
                paramvalue = report.Connection.GetValueSQLStatementPrepared(paramvalue, rp.FieldADODBDataType);

                whereclause += rp.FieldName + " " + rp.Operator + " " + paramvalue;


                if (rp.UseCloseBracket == true)
                {
                    if (rp.UseOpenBracket == false)
                    {
                        whereclause = "(" + whereclause;
                    }
                    whereclause += " )";
                }
            }


            if (whereclause != "")
            {
                // Wraps all conditions in one outer bracket, such as "\r\nWHERE \r\n(a = 1\r\nAND
                // b = 2\r\n)".
                whereclause = "\r\nWHERE \r\n(" + whereclause + "\r\n)";
            }


            havingclause = "";
            foreach (ReportAggregateFilter raf in report.AggregateFilters)
            {
                if (havingclause != "")
                {
                    if (raf.UseORLogic == true)
                    {
                        havingclause += "\r\nOR ";
                    }
                    else
                    {
                        havingclause += "\r\nAND ";
                    }
                }

                if (raf.UseOpenBracket == true)
                {
                    havingclause += "(";
                }

                string filtervalue = raf.FilterValue;

                if (raf.FilterTypeID == 0)
                {
                    filtervalue = report.Connection.GetValueSQLStatementPrepared(filtervalue, raf.FilterValueADODBDataType);
                }

                // Applies the aggregate to the field, giving conditions such as SUM(amount) > 100
                // when the prepared value is 100.
                havingclause += raf.AggregatorType + "(" + raf.FieldName + ") " + raf.Operator + " " + filtervalue;


                if (raf.UseCloseBracket == true)
                {
                    if (raf.UseOpenBracket == false)
                    {
                        havingclause = "(" + havingclause;
                    }
                    havingclause += " )";
                }

            }

            if (havingclause != "")
            {
                havingclause = "\r\nHAVING \r\n(" + havingclause + "\r\n)";
            }
            

            //group by clause
            if (report.AggregateFilters.Count > 0)
            {
                // GROUP BY appears only when aggregate filters exist, and it repeats the whole
                // select list so every selected item is grouped.
                groupbyclause = "\r\nGROUP BY\r\n";
                groupbyclause += groupsql;
            }

            this.SELECTClause = selectclause;
            this.FROMClause = fromclause;
            this.WHEREClause = whereclause;
            this.GROUPBYClause = groupbyclause;
            this.HAVINGClause = havingclause;

            fullsql = selectclause;
            // Only this line break is added, because the WHERE, GROUP BY and HAVING text each
            // begin with their own line break.
            fullsql += "\r\n";
            fullsql += fromclause;
            fullsql += whereclause;
            fullsql += groupbyclause;
            fullsql += havingclause;

            this.FullStatement = fullsql;
        }

        public override string ToString()
        {
            return this.FullStatement;
        }

        /// <summary>
        /// Turns stored join lines into a bracketed JOIN chain. Each CRLF-separated line is split
        /// on ":&lt;:&gt;:" and needs at least eight parts: parts 1 to 4 are left table, left
        /// field, right table and right field, and part 7 is the join code. An empty line,
        /// including a trailing one, fails at arr2[1].
        /// </summary>
        private string GetGraphicalJoinSQL(string graphicalJoinData)
        {
            string toret = "";

            string[] arr1 = graphicalJoinData.Split(new string[] { "\r\n" }, StringSplitOptions.None);

            string[] arr2;
            string left_table;
            string right_table;
            string left_field;
            string right_field;
            int join_type;
            string join;

            string last_table = "";

            //loop through each line
            foreach (string s in arr1)
            {
                arr2 = s.Split(new string[] { ":<:>:" }, StringSplitOptions.None);

                left_table = arr2[1];
                left_field = arr2[2];
                right_table = arr2[3];
                right_field = arr2[4];
                join_type = int.Parse(arr2[7]);

                join = "";

                // Codes 1 to 3 pick INNER, LEFT or FULL OUTER JOIN; any other code leaves the
                // keyword empty.
                switch (join_type)
                {
                    case 1:
                        join = "INNER JOIN";
                        break;
                    case 2:
                        join = "LEFT JOIN";
                        break;
                    case 3:
                        join = "FULL OUTER JOIN";
                        break;
                }

                //if this is an "AND" join
                if (right_table == last_table)
                {
                    // When a line's right table equals the previous join's right table, it adds
                    // another equality to that join's ON condition instead of starting a new join.
                    toret += String.Format(" AND {0}.{1} = {2}.{3}",
                                           this._report.Connection.GetTableNameDelimited(left_table), this._report.Connection.GetFieldNameDelimited(left_field),
                                           this._report.Connection.GetTableNameDelimited(right_table), this._report.Connection.GetFieldNameDelimited(right_field));

                }
                else
                {
                    if (toret != "")
                    {
                        // Each new join after the first brackets the chain so far. A→B inner then
                        // B→C left gives "(A\r\nINNER JOIN B\r\n  ON A.id = B.aid)\r\nLEFT JOIN
                        // C\r\n  ON B.id = C.bid", with names delimited by the connection.
                        toret = "(" + toret + ")";
                    }

                    if (toret == "")
                    {
                        // The first line's left table starts the chain; the left tables of later
                        // lines appear only in ON conditions.
                        toret = this._report.Connection.GetTableNameDelimited(left_table);
                    }

                    toret += String.Format("\r\n{0} {1}\r\n"+
                                           "  ON {2}.{3} = {4}.{5}",
                                           join, this._report.Connection.GetTableNameDelimited(right_table),
                                           this._report.Connection.GetTableNameDelimited(left_table), this._report.Connection.GetFieldNameDelimited(left_field),
                                           this._report.Connection.GetTableNameDelimited(right_table),this._report.Connection.GetFieldNameDelimited(right_field));

                    // Remembered so that following lines with the same right table extend this ON
                    // condition.
                    last_table = right_table;
                }

            }

            return toret;
        }
    }
}
