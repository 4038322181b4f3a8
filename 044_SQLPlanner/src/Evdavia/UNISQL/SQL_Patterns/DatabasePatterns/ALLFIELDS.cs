/*
 * Recognises the bare star that selects every column, in raw token lists through TryEat and in
 * mixed lists through TryEatMixed. A matched star renders as * or as whatever a supplied renamer
 * returns for it, and it names no fields.
 */
using Evdavia.UNISQL.SQL_Token_Types.Database;
using SQL_Planner;
using SQL_Planner.Interfaces;
using SQL_Planner.SQL_Patterns.DatabasePatterns;
using System;
using System.Collections.Generic;

namespace Evdavia.UNISQL.SQL_Patterns.DatabasePatterns
{
    public class ALLFIELDS : ISQLPatternEater
    {
        public ALLFIELDS()
        {
            ConsumedParts = new List<object>();
        }

        public List<object> ConsumedParts
        {
            get;
            set;
        }

        public List<object> Parts
        {
            get;
            set;
        }

        public List<ISQLEater> AtePortion { get; set; }

        /// <summary>
        /// On a match the first token becomes AtePortion, the rest Remaining and the whole input
        /// OriginalBeforEat. Without a match all three lists stay empty and the instance's
        /// AtePortion keeps its previous value.
        /// </summary>
        public PatternEatResult TryEat(List<ISQLEater> sqlParts)
        {
            var result = new PatternEatResult()
            {
                AteSomething = false,
                AtePortion = new List<ISQLEater>(),
                OriginalBeforEat = new List<ISQLEater>(),
                PatternEater = this,
                Remaining = new List<ISQLEater>()
            };

            Type[] _ALLFIELDS = { typeof(STAR) };
            if (Utilities.DoesSQLPatternMatch(_ALLFIELDS, sqlParts))
            {
                result.AteSomething = true;
                for (int i = 0; i < _ALLFIELDS.Length; i++)
                {
                    result.AtePortion.Add(sqlParts[i]);
                }

                for (int i = _ALLFIELDS.Length; i < sqlParts.Count; i++)
                {
                    result.Remaining.Add(sqlParts[i]);
                }

                for (int i = 0; i < sqlParts.Count; i++)
                {
                    result.OriginalBeforEat.Add(sqlParts[i]);
                }

                AtePortion = result.AtePortion;
            }
            return result;
        }

        public override string ToString()
        {
            return ToString(null);
        }

        /// <summary>
        /// With a null renamer the text is *; otherwise the renamer alone decides it.
        /// </summary>
        public string ToString(Utilities.Renamer renamer)
        {
            if (renamer != null)
                return renamer(this);
            else
                return "*";
        }

        /// <summary>
        /// Matches only a whitespace token followed by a star, right after SELECT, TOP_N, DISTINCT
        /// or a comma. Both tokens go into ConsumedParts, but only the star is returned; an empty
        /// list means no match. In COUNT(*) no whitespace precedes the star, so it is not taken
        /// here.
        /// </summary>
        public List<object> TryEatMixed(List<object> tokensOrPatterns, object leftNeighbour, int itsp)
        {
            //SELECT * FROM... SELECT c.Title, p.[First Name], SELECT COUNT(*) ...
            List<object> AfterConsumer = new List<object>();
            // At least two tokens must remain from itsp so that both index reads stay in range.
            if (tokensOrPatterns.Count - itsp >= 2 && leftNeighbour != null)
            {
                if ((leftNeighbour.GetType() == typeof(SELECT) ||
                     leftNeighbour.GetType() == typeof(Evdavia.UNISQL.SQL_Patterns.SELECTPatterns.TOP_N) ||
                     leftNeighbour.GetType() == typeof(Evdavia.UNISQL.SQL_Patterns.SELECTPatterns.DISTINCT) ||
                     leftNeighbour is Comma ) &&
                    tokensOrPatterns[itsp].GetType() == typeof(WhiteSpaceSequence) &&
                    tokensOrPatterns[itsp + 1].GetType() == typeof(STAR))
                {
                    this.ConsumedParts.Add(tokensOrPatterns[itsp]);
                    this.ConsumedParts.Add(tokensOrPatterns[itsp + 1]);
                    AfterConsumer.Add(tokensOrPatterns[itsp + 1]);
                }
            }

            return AfterConsumer;
        }


        public List<TABLEFIELDSPECIFIER> FieldsInvolved
        {
            get
            {
                // The star names no specific field, so a new empty list is returned.
                List<TABLEFIELDSPECIFIER> fi = new List<TABLEFIELDSPECIFIER>();
                return fi;
            }
            set
            {
                throw new NotImplementedException();
            }
        }
    }
}
