/*
 * Holds the parsed parts of a FROM clause, a FIRSTTABLE followed by join patterns, and rebuilds
 * the clause text from them. Tables and FieldsInvolved are derived from the same list on every
 * read, and both ToString overloads walk it in order, optionally stopping at a given table. Output
 * depends on global settings in Utilities. In the old join style under the Access context, tables
 * become a comma list. Otherwise joins are chained and may be wrapped in an ODBC {oj ...} escape
 * when UseOJEscape is set.
 */
using System;
using System.Collections.Generic;
using SQL_Planner.Interfaces;
using SQL_Planner.SQL_Patterns;
using SQL_Planner.SQL_Patterns.DatabasePatterns;
using Evdavia.UNISQL;

namespace SQL_Planner.SELECTStatement
{
    public class FROMClause
    {
        /// <summary>
        /// Kept by reference from the constructor and exposed as Items, so changes to the caller's
        /// list are seen by every later read. The list order is the clause order.
        /// </summary>
        private List<ISQLPatternEater> _FROMparts;
        /// <summary>
        /// Honoured only outside the old-style Access mode, and only when more than one table is
        /// rendered.
        /// </summary>
        public bool UseOJEscape
        {
            get;
            set;
        }
        public FROMClause(List<ISQLPatternEater> FROMParts)
        {
            this._FROMparts = FROMParts;
        }

        public List<ISQLPatternEater> Items
        {
            get { return _FROMparts; }
        }

        public List<TABLESPECIFIER> Tables
        {
            get
            {
                List<TABLESPECIFIER> ts = new List<TABLESPECIFIER>();
                foreach (ISQLPatternEater fp in _FROMparts)
                {
                    // Exact type check: a FIRSTTABLE gives its Table, and every other part is cast
                    // to IJOIN, which throws InvalidCastException for a part that is neither.
                    if (fp.GetType() == typeof(FIRSTTABLE))
                    {
                        ts.Add(((FIRSTTABLE)fp).Table);
                    }
                    else
                    {
                        ts.Add(((IJOIN)fp).Table);
                    }
                }
                return ts;
            }
        }

        /// <summary>
        /// Collects join fields only; FIRSTTABLE parts add nothing. Duplicates are found by
        /// comparing table and field names in upper case, and the first occurrence is kept, so
        /// Orders.ID and ORDERS.id count once.
        /// </summary>
        public List<TABLEFIELDSPECIFIER> FieldsInvolved
        {
            get
            {
                List<TABLEFIELDSPECIFIER> lst = new List<TABLEFIELDSPECIFIER>();

                foreach (ISQLPatternEater ipe in _FROMparts)
                {
                    if (ipe is IJOIN)
                    {
                        IJOIN ij = ipe as IJOIN;
                        foreach (TABLEFIELDSPECIFIER tfs in ij.FieldsInvolved)
                        {
                            bool found = false;
                            foreach (TABLEFIELDSPECIFIER t in lst)
                            {
                                if (t.TableName.ToUpper() == tfs.TableName.ToUpper() && t.FieldName.ToUpper() == tfs.FieldName.ToUpper())
                                {
                                    found = true;
                                    break;
                                }
                            }
                            if (!found)
                            {
                                lst.Add(tfs);
                            }
                        }
                    }
                }
                return lst;
            }
        }

        /// <summary>
        /// Nice unconditional version of the main ToString() function.
        /// </summary>
        public override string ToString()
        {
            // Renders the whole clause by stopping at the last table. An empty part list makes the
            // index -1, which throws.
            return ToString(Tables[Tables.Count - 1].TableName, Tables[Tables.Count - 1].AliasName);
        }

        /// <summary>
        /// Represent the object as text.
        /// </summary>
        public string ToString(string upToTable, string upToTableAlias)
        {
            // Appends parts in order and stops after the first part whose table name equals
            // upToTable ignoring case and whose alias matches upToTableAlias. When upToTableAlias
            // is empty, a name match alone is enough. upToTable must not be null.
            string result = "";
            string sFROMClause = "";
            // Becomes true after the first join, so every later join first wraps the text so far
            // in parentheses. For example, A, join B, join C gives "A" then "A" plus B's join
            // text, then that whole text in parentheses followed by C's join text.
            bool previousNonRightorInner = false;

            int countToTables = 0;
            foreach (ISQLPatternEater ispe in _FROMparts)
            {
                string fromTable = "";
                string fromTableAlias = "";
                if (ispe.GetType() == typeof(FIRSTTABLE))
                {
                    fromTable = ((FIRSTTABLE)ispe).Table.TableName;
                    fromTableAlias = ((FIRSTTABLE)ispe).Table.AliasName;
                    // In the old join style under Access, each table is added to a comma-separated
                    // list with an optional AS alias, and no join text is written.
                    if (Utilities.IsOldSQLJoinStyle() && Utilities.CurrentSQLExecutionContext == Utilities.SQLExecutionContext.Access)
                    {
                        if (sFROMClause != "")
                        {
                            sFROMClause = sFROMClause + ",";
                        }
                        sFROMClause = sFROMClause + Utilities.WrapSQLTableOrField(fromTable);
                        if (!String.IsNullOrEmpty(fromTableAlias))
                        {
                            sFROMClause = sFROMClause + " AS " + Utilities.WrapSQLTableOrField(fromTableAlias);
                        }
                    }
                    else
                    {
                        // Otherwise the first table is written with its alias, and each later join
                        // supplies its own text through its ToString.
                        sFROMClause = sFROMClause + Utilities.WrapSQLTableOrField(fromTable);
                        if (!String.IsNullOrEmpty(fromTableAlias))
                        {
                            sFROMClause = sFROMClause + " AS " + Utilities.WrapSQLTableOrField(fromTableAlias);
                        }
                    }
                    countToTables++;
                }
                else
                {
                    fromTable = ((IJOIN)ispe).Table.TableName;
                    fromTableAlias = ((IJOIN)ispe).Table.AliasName;

                    if (Utilities.IsOldSQLJoinStyle() && Utilities.CurrentSQLExecutionContext == Utilities.SQLExecutionContext.Access)
                    {
                        if (sFROMClause != "")
                        {
                            sFROMClause = sFROMClause + ",";
                        }
                        sFROMClause = sFROMClause + Utilities.WrapSQLTableOrField(fromTable);
                        if (!String.IsNullOrEmpty(fromTableAlias))
                        {
                            sFROMClause = sFROMClause + " AS " + Utilities.WrapSQLTableOrField(fromTableAlias);
                        }
                    }
                    else
                    {
                        if (previousNonRightorInner)
                        {
                            sFROMClause = "(" + sFROMClause + ")";
                        }
                        sFROMClause = sFROMClause + ((IJOIN)ispe).ToString();
                    }
                    // Counts every rendered part, the first table included, for the {oj} decision
                    // below.
                    countToTables++;
                    previousNonRightorInner = true;
                }
                if (fromTable.ToUpper() == upToTable.ToUpper())
                {
                    if (String.IsNullOrEmpty(upToTableAlias))
                    {
                        break;
                    }
                    if (upToTableAlias.ToUpper() == (String.IsNullOrEmpty(fromTableAlias) ? "" : fromTableAlias.ToUpper()))
                    {
                        break;
                    }
                }
            }
            if (Utilities.IsOldSQLJoinStyle() && Utilities.CurrentSQLExecutionContext == Utilities.SQLExecutionContext.Access)
            {
                result = "FROM " + sFROMClause;
            }
            else
            {
                // With UseOJEscape and two or more rendered tables the result is FROM {oj ...};
                // with a single table no escape is added.
                result = "FROM " + ((this.UseOJEscape && countToTables > 1) ? "{oj " : "") + sFROMClause + ((this.UseOJEscape && countToTables > 1) ? "}" : "");
            }
            return result;
        }
    }
}
