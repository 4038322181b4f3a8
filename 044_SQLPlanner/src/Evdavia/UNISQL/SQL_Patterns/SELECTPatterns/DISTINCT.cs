/*
 * Recognises a lone DISTINCT keyword token and reports it as a consumed pattern, through two
 * separate entry points. TryEat takes a list of ISQLEater tokens and builds a PatternEatResult
 * that splits the input into the eaten head, the rest and a full copy of the input. TryEatMixed
 * looks at one position of a mixed token-or-pattern list and records a match in ConsumedParts.
 * ToString renders either fixed text or whatever a supplied renamer returns.
 */
using System;
using System.Collections.Generic;
using SQL_Planner.Interfaces;
using SQL_Planner;
using SQL_Planner.SQL_Token_Types.Keywords;
using SQL_Planner.SQL_Patterns.DatabasePatterns;

namespace Evdavia.UNISQL.SQL_Patterns.SELECTPatterns
{
    public class DISTINCT : ISQLPatternEater
    {
        public DISTINCT()
        {
            // ConsumedParts starts empty and grows by one on each successful TryEatMixed call;
            // nothing here clears it, so repeated matches on one instance accumulate.
            ConsumedParts = new List<object>();
        }
        #region ISQLPatternEater Members


        #region ISQLPatternEater Members


        public List<object> ConsumedParts { get; set; }

        #endregion

        #region ISQLPatternEater Members


        public List<object> Parts
        {
            get;
            set;
        }

        #endregion

        #endregion

        #region ISQLPatternEater Members


        public List<SQL_Planner.Interfaces.ISQLEater> AtePortion { get; set; }

        /// <summary>
        /// On no match the result has AteSomething false and all three lists empty rather than a
        /// copy of the input, and the AtePortion property keeps its previous value.
        /// </summary>
        public SQL_Planner.PatternEatResult TryEat(List<SQL_Planner.Interfaces.ISQLEater> sqlParts)
        {
            SQL_Planner.PatternEatResult CERes = new SQL_Planner.PatternEatResult();
            CERes.AteSomething = false;
            CERes.AtePortion = new List<SQL_Planner.Interfaces.ISQLEater>();
            CERes.OriginalBeforEat = new List<SQL_Planner.Interfaces.ISQLEater>();
            CERes.PatternEater = this;
            CERes.Remaining = new List<SQL_Planner.Interfaces.ISQLEater>();

            Type[] Patterns = new Type[] {
                typeof(Evdavia.UNISQL.SQL_Token_Types.Keywords.DISTINCT)
            };

            if (SQL_Planner.Utilities.DoesSQLPatternMatch(Patterns, sqlParts))
            {
                int i = 0;
                CERes.AteSomething = true;

                // Example: with Patterns.Length 1 and sqlParts [DISTINCT, x, y], AtePortion gets
                // [DISTINCT], Remaining gets [x, y] and OriginalBeforEat gets all three.
                for (i = 0; i < Patterns.Length; i++)
                {
                    CERes.AtePortion.Add(sqlParts[i]);
                }

                for (i = Patterns.Length; i < sqlParts.Count; i++)
                {
                    CERes.Remaining.Add(sqlParts[i]);
                }

                for (i = 0; i < sqlParts.Count; i++)
                {
                    CERes.OriginalBeforEat.Add(sqlParts[i]);
                }

                // The instance keeps the same list object as the result, so later changes to one
                // show in the other.
                this.AtePortion = CERes.AtePortion;
            }

            return CERes;
        }

        #endregion

        public override string ToString()
        {
            return ToString(null);
        }

        public string ToString(SQL_Planner.Utilities.Renamer renamer)
        {
            if (renamer != null)
            {
               return renamer((ISQLPatternEater)this);
            }
            else
            {
                // The trailing space lets the next clause fragment be appended directly.
                return "DISTINCT ";
            }
        }

        /// <summary>
        /// Only the element at index itsp is checked and leftNeighbour is not used; the returned
        /// list holds that one element on a match and is empty otherwise.
        /// </summary>
        public List<object> TryEatMixed(List<object> tokensOrPatterns, object leftNeighbour, int itsp)
        {
            List<object> Ate = new List<object>();

            if (tokensOrPatterns.Count >= 1 && tokensOrPatterns[itsp].GetType() == typeof(SQL_Token_Types.Keywords.DISTINCT))
            {
                ConsumedParts.Add(tokensOrPatterns[itsp]);
                Ate.Add(tokensOrPatterns[itsp]);
            }

            return Ate;
        }

        #region ISQLPatternEater Members


        /// <summary>
        /// A new empty list is built on every read, since this pattern carries no field references;
        /// the setter throws.
        /// </summary>
        public List<TABLEFIELDSPECIFIER> FieldsInvolved
        {
            get
            {
                List<TABLEFIELDSPECIFIER> RetFields = new List<TABLEFIELDSPECIFIER>();

                return RetFields;
            }
            set
            {
                throw new NotImplementedException();
            }
        }

        #endregion
    }
}
