/*
 * Holds the conditions of a HAVING clause and derives two things from them: the distinct table
 * fields they reference, directly or as an aggregate's argument, and the clause text. The
 * constructor stores the caller's list itself, so later changes to it show up in both results.
 */
using SQL_Planner;
using SQL_Planner.Interfaces;
using SQL_Planner.SQL_Patterns;
using SQL_Planner.SQL_Patterns.AGGREGATEPatterns;
using SQL_Planner.SQL_Patterns.DatabasePatterns;
using System;
using System.Collections.Generic;
using System.Linq;

namespace SQL_Planner.SELECTStatement
{
    public class HAVINGClause
    {
        List<ISQLPatternEater> _HAVINGparts;

        public HAVINGClause(List<ISQLPatternEater> HAVINGParts)
        {
            _HAVINGparts = HAVINGParts;
        }
        public List<TABLEFIELDSPECIFIER> FieldsInvolved
        {
            get
            {
                //get all TABLEFIELDSPECIFIER
                //at the end remove duplicates and all that stuff that comes from aggregate functions.
                List<TABLEFIELDSPECIFIER> list = new List<TABLEFIELDSPECIFIER>();
                // Each part is read as a CONDITION and both its sides are examined. A side counts
                // when it is exactly a TABLEFIELDSPECIFIER, or an AGGREGATE whose argument is
                // exactly one.
                foreach (var token in _HAVINGparts)
                {
                    CONDITION cond = token as CONDITION;
                    object[] subToken = { cond.LHS, cond.RHS };
                    foreach (object operand in subToken)
                    {
                        TABLEFIELDSPECIFIER t = null;
                        if (operand.GetType() == typeof(TABLEFIELDSPECIFIER))
                        {
                            t = (TABLEFIELDSPECIFIER)operand;
                        }
                        if (operand.GetType() == typeof(AGGREGATE))
                        {
                            AGGREGATE aggr = (AGGREGATE)operand;
                            if (aggr.Argument.GetType() == typeof(TABLEFIELDSPECIFIER))
                            {
                                t = (TABLEFIELDSPECIFIER)aggr.Argument;
                            }
                        }

                        if (t != null)
                        {
                            // Duplicates are dropped by comparing table and field names ignoring
                            // case, so t.Price and T.PRICE appear once, in the form first seen.
                            bool found = false;
                            foreach (var lf in list)
                            {
                                if (lf.TableName.ToUpper() == t.TableName.ToUpper() && lf.FieldName.ToUpper() == t.FieldName.ToUpper())
                                {
                                    found = true;
                                }
                            }
                            if (found == false)
                            {
                                list.Add(t);
                            }
                        }
                    }
                }

                return list;
            }
        }
        public override string ToString()
        {
            return ToString(null);
        }

        /// <summary>
        /// Joins each part's text via Utilities.GetCorrectToString. An empty result stays empty;
        /// otherwise a leading space and the HAVING keyword are put in front.
        /// </summary>
        public string ToString(Utilities.Renamer renamer)
        {
            string sHaving = "";
            foreach (ISQLPatternEater e in _HAVINGparts)
            {
                sHaving += Utilities.GetCorrectToString(e, renamer);
            }

            if (sHaving != "")
                sHaving = " HAVING " + sHaving;

            return sHaving;
        }
    }
}
