/*
 * Recognises a word, period, star sequence (as in SELECT Orders.*) in a mixed token list, records
 * the word as TableName, and renders that table's all-fields reference. TryEatMixed is the working
 * entry point, and TryEat always throws NotSupportedException.
 */
using System;
using SQL_Planner;
using SQL_Planner.Interfaces;
using SQL_Planner.SQL_Token_Types.Unknown;
using Evdavia.UNISQL.SQL_Token_Types.Database;
using SQL_Planner.SQL_Patterns.DatabasePatterns;
using System.Collections.Generic;

namespace Evdavia.UNISQL.SQL_Patterns.SELECTPatterns
{
    //SELECT table_name.*
    public class ALLTABLEFIELDS : ISQLPatternEater
    {
        #region properties
        public string TableName { get; set; }
        #endregion

        #region constructors
        public ALLTABLEFIELDS()
            : base()
        {
            ConsumedParts = new List<object>();
        }
        #endregion
        #region ISQLPatternEater Members

        public List<object> ConsumedParts { get; set; }

        public List<object> Parts { get; set; }

        public List<ISQLEater> AtePortion { get; set; }

        public PatternEatResult TryEat(List<ISQLEater> sqlParts)
        {
            throw new NotSupportedException();
        }
        #endregion

        public override string ToString()
        {
            return ToString(null);
        }

        /// <summary>
        /// With a renamer, the delegate alone decides the text. Otherwise TableName is wrapped in
        /// double quotes, so Orders gives "Orders".*, and a null TableName gives "".*.
        /// </summary>
        public string ToString(SQL_Planner.Utilities.Renamer renamer)
        {
            if (renamer != null)
                return renamer(this);
            return @"""" + TableName + @""".*";
        }



        /// <summary>
        /// Checks the three tokens starting at itsp by exact runtime type, so subclasses of
        /// UNKOWNWord, Period or STAR do not match. The length test comes first so that indexing at
        /// itsp + 2 stays in range. An empty result means no match and leaves TableName and
        /// ConsumedParts untouched.
        /// </summary>
        public List<object> TryEatMixed(List<object> tokensOrPatterns, object leftNeighbour, int itsp)
        {
            List<object> result = new List<object>();

            if (
                (tokensOrPatterns.Count - itsp) >= 3
                && tokensOrPatterns[itsp].GetType() == typeof(UNKOWNWord)
                && tokensOrPatterns[itsp + 1].GetType() == typeof(Period)
                && tokensOrPatterns[itsp + 2].GetType() == typeof(STAR)
            )
            {
                // The matched tokens are appended, not replaced, so ConsumedParts grows if the
                // same instance matches more than once.
                ConsumedParts.Add(tokensOrPatterns[itsp]);
                ConsumedParts.Add(tokensOrPatterns[itsp + 1]);
                ConsumedParts.Add(tokensOrPatterns[itsp + 2]);

                result.Add(tokensOrPatterns[itsp]);
                result.Add(tokensOrPatterns[itsp]);
                // The cast cannot fail because the exact type was checked above.
                TableName = (tokensOrPatterns[itsp] as UNKOWNWord).AtePortion;
            }
            return result;
        }
        #region ITableFieldEater Members

        public List<TABLEFIELDSPECIFIER> FieldsInvolved
        {
            get;
            set;
        }

        #endregion
    }
}
