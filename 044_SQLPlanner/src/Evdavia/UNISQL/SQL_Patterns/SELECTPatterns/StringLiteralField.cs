using System;
using System.Collections.Generic;
using SQL_Planner.Interfaces;
using SQL_Planner;
using SQL_Planner.SQL_Token_Types.Literals;
using SQL_Planner.SQL_Patterns.DatabasePatterns;

namespace Evdavia.UNISQL.SQL_Patterns.SELECTPatterns
{
    public class StringLiteralField : ISQLPatternEater, Evdavia.UNISQL.Interfaces.ILiteralSELECTField
        {
        #region ILiteralSELECTField Members


        public string StringLiteralText { get; set; }

        #endregion

        public StringLiteralField()
        {
            ConsumedParts = new List<object>();
        }

        #region ISQLPatternEater Members


        #region ISQLPatternEater Members


        public List<object> ConsumedParts { get; set; }


        public List<object> Parts { get; set; }

        #endregion

        public string Alias { get; set; }

        #endregion

        #region ISQLPatternEater Members


        public List<SQL_Planner.Interfaces.ISQLEater> AtePortion { get; set; }
        /// <summary>
        /// Please don't use. Use the other method instead
        /// which can eat mixes of objects (tokens or patterns)
        /// </summary>
        /// <param name="sqlParts"></param>
        /// <returns></returns>
        public SQL_Planner.PatternEatResult TryEat(List<SQL_Planner.Interfaces.ISQLEater> sqlParts)
        {
            throw new NotImplementedException();
        }

        #endregion

        public override string ToString()
        {
            return this.StringLiteralText;
        }

        public List<object> TryEatMixed(List<object> tokensOrPatterns, object leftNeighbour, int itsp)
        {
            List<object> Ate = new List<object>();

            //Make sure literal is not part of LIKE or CASE
            if (tokensOrPatterns.Count >= 1 && tokensOrPatterns[itsp].GetType() == typeof(SingleQuoteStringLiteral) &&
                leftNeighbour != null)
            {
                //Check the list source: If item is part of case but not first of case, then this pattern may match it
                //Case Is Normal select field or case is first of case

                if (leftNeighbour.GetType() == typeof(WhiteSpaceSequence) ||
                leftNeighbour.GetType() == typeof(Comma))
                {
                    ConsumedParts.Add(tokensOrPatterns[itsp]);
                    Ate.Add(tokensOrPatterns[itsp]);
                    this.StringLiteralText = ((SingleQuoteStringLiteral)tokensOrPatterns[itsp]).AtePortion;
                }
            }

            return Ate;
        }

        #region ISQLPatternEater Members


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
