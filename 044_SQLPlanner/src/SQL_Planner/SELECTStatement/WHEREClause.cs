/*
 * Wraps the pattern items parsed for a WHERE clause and lists the table fields they reference,
 * without duplicates. Only the first item is inspected: it has to be a CONDITIONCONTAINER, and its
 * own FieldsInvolved supplies the candidates.
 */
using System;
using System.Collections.Generic;
using SQL_Planner.Interfaces;
using SQL_Planner.SQL_Patterns;
using SQL_Planner.SQL_Patterns.DatabasePatterns;

namespace SQL_Planner.SELECTStatement
{
    public class WHEREClause
    {
        private List<ISQLPatternEater> _WHEREparts;
        /// <summary>
        /// Keeps the caller's list itself rather than a copy, so Items and the caller's reference
        /// point at the same list and see each other's changes.
        /// </summary>
        public WHEREClause(List<ISQLPatternEater> WHEREParts)
        {
            this._WHEREparts = WHEREParts;
        }

        public List<ISQLPatternEater> Items
        {
            get
            {
                return this._WHEREparts;
            }
        }
        /// <summary>
        /// Builds a new list on every get. An empty clause gives an empty list, and items after the
        /// first are not looked at.
        /// </summary>
        public List<TABLEFIELDSPECIFIER> FieldsInvolved
        {
            get
            {
                List<TABLEFIELDSPECIFIER> rv = new List<TABLEFIELDSPECIFIER>();
                if (this._WHEREparts.Count > 0)
                {
                    CONDITIONCONTAINER cont = (this._WHEREparts[0] as CONDITIONCONTAINER);

                    foreach (TABLEFIELDSPECIFIER curobj in cont.FieldsInvolved)
                    {
                        //before i add the cur obj to the list, I must check to see if there isnt an object in list that has the same table+field property
                        bool match = false;
                        foreach (TABLEFIELDSPECIFIER obj in rv)
                        {
                            // Both sides are upper-cased, so case is ignored, and the first
                            // occurrence wins. "Orders.Id" followed by "ORDERS.id" keeps only the
                            // first object, alias included. The nested scan makes the cost grow
                            // with the square of the field count.
                            if(obj.TableName.ToUpper()==curobj.TableName.ToUpper() && obj.FieldName.ToUpper()==curobj.FieldName.ToUpper())
                            {
                                match = true;
                                break;
                            }
                        }
                        if (!match)
                        {
                            rv.Add(curobj);
                        }
                    }
                }
                return rv;
            }
        }
    }
}
