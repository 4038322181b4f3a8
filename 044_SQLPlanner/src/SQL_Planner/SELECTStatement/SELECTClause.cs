/*
 * Wraps the ordered list of parsed items that make up a SELECT list and answers questions about
 * it. TOP, DISTINCT and ALLFIELDS find the first item whose runtime type is exactly that class.
 * FieldsInvolved and DistinctItems produce de-duplicated views in which table and field names are
 * compared without regard to case. Every property reads the live list passed to the constructor,
 * so later changes to that list show up in each result.
 */
using System;
using System.Collections.Generic;
using SQL_Planner.Interfaces;
using Evdavia.UNISQL.SQL_Patterns;
using SQL_Planner.SQL_Patterns;
using SQL_Planner.SQL_Patterns.DatabasePatterns;
using Evdavia.UNISQL.SQL_Patterns.SELECTPatterns;
using Evdavia.UNISQL.SQL_Patterns.DatabasePatterns;


namespace SQL_Planner.SELECTStatement
{
    public class SELECTClause
    {
        /// <summary>
        /// The same list object the constructor received; Items hands it out directly, so callers
        /// editing Items edit the clause.
        /// </summary>
        List<ISQLPatternEater> _SELECTparts;

        /// <summary>
        /// Exact type comparison means a subclass of TOP_N is not found; with several TOP_N items
        /// the first wins, and null means none is present.
        /// </summary>
        public TOP_N TOP 
        { 
            get 
            { 
                for (int i = 0; i < _SELECTparts.Count; i++)
                {
                    if (_SELECTparts[i].GetType() == typeof(TOP_N))
                    {
                        return _SELECTparts[i] as TOP_N;
                    }
                }
                return null; 
            } 
        }

        public DISTINCT DISTINCT
        { 
            get 
            {
                for (int i = 0; i < _SELECTparts.Count; i++)
                {
                    if (_SELECTparts[i].GetType() == typeof(DISTINCT))
                    {
                        return _SELECTparts[i] as DISTINCT;
                    }
                }
                return null; 
            } 
        }

        public ALLFIELDS ALLFIELDS
        {
            get
            {
                for (int i = 0; i < _SELECTparts.Count; i++)
                {
                    if (_SELECTparts[i].GetType() == typeof(ALLFIELDS))
                    {
                        return _SELECTparts[i] as ALLFIELDS;
                    }
                }
                return null;
            }
        }

        /// <summary>
        /// Stores the reference, not a copy, so the clause and its creator share one list.
        /// </summary>
        public SELECTClause(List<ISQLPatternEater> SELECTParts)
        {
            _SELECTparts = SELECTParts;
        }

        public List<ISQLPatternEater> Items
        {
            get
            {
                return _SELECTparts;
            }
        }

        /// <summary>
        /// Gathers the fields reported by every item, keeping the first occurrence of each table
        /// and field pair. For example, Orders.Id from one item and ORDERS.ID from a later one
        /// yield a single entry, the first.
        /// </summary>
        public List<TABLEFIELDSPECIFIER> FieldsInvolved
        {
            get
            {
                List<TABLEFIELDSPECIFIER> ret = new List<TABLEFIELDSPECIFIER>();
                bool inThere = false;
                foreach (ISQLPatternEater isqp in this.Items)
                {
                    List<TABLEFIELDSPECIFIER> inv = isqp.FieldsInvolved;
                    foreach (TABLEFIELDSPECIFIER t in inv)
                    {
                        inThere = false;
                        foreach (TABLEFIELDSPECIFIER tt in ret)
                        {
                            // Both names are upper-cased before comparing, so differences in case
                            // alone never create a second entry.
                            if ((t.TableName.ToUpper() == tt.TableName.ToUpper() && t.FieldName.ToUpper() == tt.FieldName.ToUpper()))
                            {
                                inThere = true;
                                break;
                            }

                        }
                        if (!inThere)
                        {
                            ret.Add(t);
                        }
                    }
 
                }


                return ret;
            }
        }

        /// <summary>
        /// Returns the items in their original order with repeated plain field references removed;
        /// any item that is not exactly a TABLEFIELDSPECIFIER, such as a function or TOP, is always
        /// kept, even if repeated.
        /// </summary>
        public List<ISQLPatternEater> DistinctItems
        {
            get
            {
                List<ISQLPatternEater> ret = new List<ISQLPatternEater>();

            
                List<ISQLPatternEater> items = this.Items;

                for (int i = 0; i < items.Count; i++)
                {
                    ISQLPatternEater item = items[i];
                    // Exact type test: only plain field specifiers are de-duplicated, and a
                    // subclass of TABLEFIELDSPECIFIER passes through like any other item.
                    if (items[i].GetType()!=typeof(SQL_Planner.SQL_Patterns.DatabasePatterns.TABLEFIELDSPECIFIER))
                    {
                        ret.Add(item);
                        continue;
                    }

                    var k = (SQL_Planner.SQL_Patterns.DatabasePatterns.TABLEFIELDSPECIFIER)items[i];
                    bool gotIt = false;
                    for (int j = 0; j < ret.Count; j++)
                    {
                        if (ret[j].GetType() == typeof(SQL_Planner.SQL_Patterns.DatabasePatterns.TABLEFIELDSPECIFIER))
                        {
                            var d = (SQL_Planner.SQL_Patterns.DatabasePatterns.TABLEFIELDSPECIFIER)ret[j];
                            // Compares the upper-cased table name joined to the upper-cased field
                            // name, so Orders.Id and ORDERS.id count as the same field and only
                            // the first is kept.
                            if (k.TableName.ToUpper() + k.FieldName.ToUpper() == d.TableName.ToUpper() + d.FieldName.ToUpper())
                            {
                                gotIt = true;
                                break;
                            }
                        }

                    }
                    if (!gotIt)
                    {
                        ret.Add(k);
                    }

                }

                return ret;
            }
        }
    }
}
