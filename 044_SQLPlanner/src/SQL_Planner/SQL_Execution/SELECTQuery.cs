/*
 * Holds a parsed SELECT statement as six lists of pattern eaters, one per clause, and wraps each
 * list in its clause object when constructed. The clause objects are exposed read-only.
 * FieldsInvolved merges the table fields named in the SELECT, FROM and WHERE clauses into one
 * list, dropping duplicates that differ only in case. TableFieldsInvolved then filters that merged
 * list by table.
 */
using System;
using System.Collections.Generic;
using SQL_Planner.Interfaces;
using SQL_Planner.SELECTStatement;
using SQL_Planner.SQL_Patterns.DatabasePatterns;
namespace SQL_Planner.SQL_Execution
{
    public class SELECTQuery
    {
        /// <summary>
        /// The raw per-clause lists are stored by reference, exactly as passed to the constructor.
        /// </summary>
        private List<ISQLPatternEater> _SELECT;
        private List<ISQLPatternEater> _FROM;
        private List<ISQLPatternEater> _WHERE;
        private List<ISQLPatternEater> _GROUPBY;
        private List<ISQLPatternEater> _HAVING;
        private List<ISQLPatternEater> _ORDERBY;

        private SELECTClause _SELECTClause;
        private FROMClause _FROMClause;
        private WHEREClause _WHEREClause;
        private GROUPBYClause _GROUPBYClause;
        private HAVINGClause _HAVINGClause;
        private ORDERBYClause _ORDERBYClause;

        public SELECTClause SELECT
        {
            get { return _SELECTClause; }
        }

        public FROMClause FROM
        {
            get { return _FROMClause; }
        }

        public WHEREClause WHERE
        {
            get { return _WHEREClause; }
        }

        public GROUPBYClause GROUPBY
        {
            get { return _GROUPBYClause; }
        }

        public HAVINGClause HAVING
        {
            get { return _HAVINGClause; }
        }

        public ORDERBYClause ORDERBY
        {
            get { return _ORDERBYClause; }
        }

        /// <summary>
        /// Recomputed on every get. SELECT fields come first, then FROM, then WHERE; GROUP BY,
        /// HAVING and ORDER BY are not consulted.
        /// </summary>
        public List<TABLEFIELDSPECIFIER> FieldsInvolved
        {
            get
            {
                List<TABLEFIELDSPECIFIER> ret = new List<SQL_Patterns.DatabasePatterns.TABLEFIELDSPECIFIER>();
                Boolean found = false;
                // A field is skipped if ret already holds one with the same table and field names,
                // ignoring case, so the first occurrence wins. For example, Orders.Id from SELECT
                // is kept and ORDERS.ID from WHERE is dropped. TableName and FieldName must be
                // non-null because ToUpper is called on them.
                foreach (TABLEFIELDSPECIFIER fis in SELECT.FieldsInvolved)
                {
                    found = false;
                    foreach (TABLEFIELDSPECIFIER tfs in ret)
                    {
                        if (tfs.TableName.ToUpper() == fis.TableName.ToUpper() &&
                            tfs.FieldName.ToUpper() == fis.FieldName.ToUpper())
                        {
                            found = true;
                            break;
                        }

                    }


                    if (!found)
                    {
                        ret.Add(fis);
                    }

                }
                foreach (TABLEFIELDSPECIFIER fis in FROM.FieldsInvolved)
                {
                    found = false;
                    foreach (TABLEFIELDSPECIFIER tfs in ret)
                    {
                        if (tfs.TableName.ToUpper() == fis.TableName.ToUpper() &&
                            tfs.FieldName.ToUpper() == fis.FieldName.ToUpper())
                        {
                            found = true;
                            break;
                        }

                    }


                    if (!found)
                    {
                        ret.Add(fis);
                    }

                }

                foreach (TABLEFIELDSPECIFIER fis in WHERE.FieldsInvolved)
                {
                    found = false;
                    foreach (TABLEFIELDSPECIFIER tfs in ret)
                    {
                        if (tfs.TableName.ToUpper() == fis.TableName.ToUpper() &&
                            tfs.FieldName.ToUpper() == fis.FieldName.ToUpper())
                        {
                            found = true;
                            break;
                        }

                    }


                    if (!found)
                    {
                        ret.Add(fis);
                    }

                }
                return ret;
            }
        }


        /// <summary>
        /// Returns the merged fields whose table name equals tableName, ignoring case, in merge
        /// order. tableName must not be null, and each call rebuilds the merged list.
        /// </summary>
        public List<TABLEFIELDSPECIFIER> TableFieldsInvolved(string tableName)
        {
            var ret = new List<TABLEFIELDSPECIFIER>();


            foreach (TABLEFIELDSPECIFIER tfs in this.FieldsInvolved)
            {
                if (tfs.TableName.ToUpper() == tableName.ToUpper())
                {
                    ret.Add(tfs);
                }
            }


            return ret;

        }

        public SELECTQuery(List<ISQLPatternEater> SELECT, List<ISQLPatternEater> FROM, List<ISQLPatternEater> WHERE,
            List<ISQLPatternEater> GROUPBY, List<ISQLPatternEater> HAVING, List<ISQLPatternEater> ORDERBY)
        {
            _SELECT = SELECT;
            _FROM = FROM;
            _WHERE = WHERE;
            _GROUPBY = GROUPBY;
            _HAVING = HAVING;
            _ORDERBY = ORDERBY;

            // Each clause object is built once here from its list; the properties above only
            // return these instances.
            _SELECTClause = new SELECTClause(_SELECT);
            _FROMClause = new FROMClause(_FROM);
            _WHEREClause = new WHEREClause(_WHERE);
            _GROUPBYClause = new GROUPBYClause(_GROUPBY);
            _HAVINGClause = new HAVINGClause(_HAVING);
            _ORDERBYClause = new ORDERBYClause(_ORDERBY);
        }
    }
}
