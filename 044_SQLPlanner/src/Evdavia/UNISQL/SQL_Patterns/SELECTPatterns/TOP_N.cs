/*
 * Recognises a TOP keyword followed by a number and keeps the row count. TryEat works on a token
 * list that must begin with TOP then NumberLiteral, and splits it into eaten, remaining and
 * original lists. TryEatMixed works inside a mixed token list at position itsp and also expects a
 * whitespace token between the two. Both set NumberOfRows, which ToString renders unless a renamer
 * delegate is given.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using SQL_Planner;
using SQL_Planner.Interfaces;
using SQL_Planner.SQL_Patterns.DatabasePatterns;
using SQL_Planner.SQL_Token_Types.Literals;

using Evdavia.UNISQL.SQL_Token_Types.Keywords;

namespace Evdavia.UNISQL.SQL_Patterns.SELECTPatterns
{
    public class TOP_N : ISQLPatternEater
    {
        public List<object> ConsumedParts { get; set; }

        public List<object> Parts { get; set; }

        public int NumberOfRows { get; set; }

        #region ISQLPatternEater Members

        public List<ISQLEater> AtePortion { get; set; }

        public TOP_N()
        {
            ConsumedParts = new List<object>();
        }

        public PatternEatResult TryEat(List<ISQLEater> sqlParts)
        {
            PatternEatResult peatResult = new PatternEatResult();

            peatResult.AteSomething = false;
            peatResult.AtePortion = new List<ISQLEater>();
            peatResult.OriginalBeforEat = new List<ISQLEater>();
            peatResult.PatternEater = this;
            peatResult.Remaining = new List<ISQLEater>();

            Type[] pattern = { typeof(TOP), typeof(NumberLiteral) };

            if (Utilities.DoesSQLPatternMatch(pattern, sqlParts))
            {
                int i;

                peatResult.AteSomething = true;

                // Int32.Parse throws on text that is not a whole number within int range, such as
                // 1.5, so a matched number like that makes the whole eat fail.
                NumberOfRows = Int32.Parse(sqlParts[1].AtePortion);

                for (i = 0; i < pattern.Length; i++)
                {
                    peatResult.AtePortion.Add(sqlParts[i]);
                }

                // Everything after the two matched tokens is kept as Remaining; with [TOP, 10, x]
                // the eaten part is [TOP, 10] and Remaining is [x].
                for (i = pattern.Length; i < sqlParts.Count; i++)
                {
                    peatResult.Remaining.Add(sqlParts[i]);
                }

                for (i = 0; i < sqlParts.Count; i++)
                {
                    peatResult.OriginalBeforEat.Add(sqlParts[i]);
                }

                AtePortion = peatResult.AtePortion;
            }

            return peatResult;
        }

        #endregion

        public override string ToString()
        {
            return this.ToString(null);
        }

        /// <summary>
        /// The renaming mechanism
        /// </summary>
        /// <param name="renamer"></param>
        /// <returns></returns>
        public string ToString(Utilities.Renamer renamer)
        {
            // A supplied renamer decides the whole text; otherwise the output is, for example, TOP
            // 10.
            if (renamer != null)
                return renamer(this);
            else
                return "TOP " + NumberOfRows.ToString(); 
        }


        public List<object> TryEatMixed(List<object> tokensOrPatterns, object leftNeighbour, int itsp)
        {
            List<object> list = new List<object>();

            // Needs three tokens from itsp onward. With [TOP, space, 10] and itsp 0, 3 - 0 >= 3
            // passes and NumberOfRows becomes 10.
            if (tokensOrPatterns.Count() - itsp >= 3 &&
                tokensOrPatterns[itsp].GetType() == typeof(TOP) &&
                tokensOrPatterns[itsp + 1].GetType() == typeof(WhiteSpaceSequence) &&
                tokensOrPatterns[itsp + 2].GetType() == typeof(NumberLiteral))
            {
                // All three tokens, whitespace included, are recorded as consumed, but the
                // returned list holds only TOP and the number.
                ConsumedParts.Add(tokensOrPatterns[itsp]);
                ConsumedParts.Add(tokensOrPatterns[itsp + 1]);
                ConsumedParts.Add(tokensOrPatterns[itsp+2]);

                list.Add(tokensOrPatterns[itsp]);
                list.Add(tokensOrPatterns[itsp + 2]);

                NumberOfRows = Int32.Parse((tokensOrPatterns[itsp + 2] as NumberLiteral).AtePortion);

            }

            return list;

        }



        public List<TABLEFIELDSPECIFIER> FieldsInvolved { get { return new List<TABLEFIELDSPECIFIER>(); } set { throw new NotImplementedException(); } }
    }
}
