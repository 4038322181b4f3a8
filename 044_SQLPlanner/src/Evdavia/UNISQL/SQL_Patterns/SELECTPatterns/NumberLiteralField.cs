/*
 * Wraps a single number token as a SELECT field. Only TryEatMixed does real work: it takes the
 * NumberLiteral at position itsp when the token to its left is whitespace or a comma, records the
 * number's text and hands the token back. TryEat throws, and FieldsInvolved is always empty.
 */
using System;
using System.Collections.Generic;

using SQL_Planner;
using SQL_Planner.Interfaces;
using SQL_Planner.SQL_Patterns.DatabasePatterns;
using SQL_Planner.SQL_Token_Types.Literals;

using Evdavia.UNISQL.SQL_Patterns.FieldPatterns;

namespace Evdavia.UNISQL.SQL_Patterns.SELECTPatterns
{
    public class NumberLiteralField:ISQLPatternEater
        , Evdavia.UNISQL.Interfaces.ILiteralSELECTField
    {
        /// <summary>
        /// Holds the text of the last accepted number, copied from its AtePortion; ToString returns
        /// this text.
        /// </summary>
        public string StringLiteralText { get; set; }

        public NumberLiteralField()
        {
            ConsumedParts = new List<object>();
        }

        public List<object> ConsumedParts { get; set; }

        public List<object> Parts { get; set; }

        #region ISQLPatternEater Members

        public List<ISQLEater> AtePortion { get; set; }

        public PatternEatResult TryEat(List<ISQLEater> sqlParts)
        {
            throw new NotImplementedException();
        }


        #endregion

        public override string ToString()
        {
            return StringLiteralText;
        }

        public string Alias { get; set; }

        public List<object> TryEatMixed(List<object> tokensOrPatterns, object leftNeighbour, int itsp)
        {

            List<object> list = new List<object>();

            // Accepts only when the token at itsp is exactly a NumberLiteral and a left neighbour
            // exists. A null neighbour, or any other token type, yields an empty list.
            if(tokensOrPatterns.Count >= 1
                && tokensOrPatterns[itsp].GetType() == typeof(NumberLiteral)
                && leftNeighbour != null)
            {

                if (leftNeighbour.GetType() == typeof(WhiteSpaceSequence)
                    || leftNeighbour.GetType() == typeof(Comma))
                {

                    // ConsumedParts keeps growing across successful calls, since nothing here
                    // clears it.
                    ConsumedParts.Add(tokensOrPatterns[itsp]);

                    list.Add(tokensOrPatterns[itsp]);

                    this.StringLiteralText = (tokensOrPatterns[itsp] as NumberLiteral).AtePortion;

                }

            }

            return list;

        }



        public List<TABLEFIELDSPECIFIER> FieldsInvolved { get { return new List<TABLEFIELDSPECIFIER>(); } set { throw new NotImplementedException(); } }
    }
}
