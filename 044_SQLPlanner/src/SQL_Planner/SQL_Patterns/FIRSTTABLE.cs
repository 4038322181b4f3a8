using System;
using System.Collections.Generic;
using SQL_Planner.Interfaces;
using SQL_Planner.SQL_Patterns.DatabasePatterns;

namespace SQL_Planner.SQL_Patterns
{
    /// <summary>
    /// The table that follows FROM ("table [[AS] alias]"); the joins that follow it are INNERJOIN, LEFTJOIN and FULLJOIN.
    /// </summary>
    public class FIRSTTABLE : ISQLPatternEater
    {
        public FIRSTTABLE()
        {
            ConsumedParts = new List<object>();
            Parts = new List<object>();
        }

        public TABLESPECIFIER Table { get; set; }

        public List<object> ConsumedParts { get; set; }

        public List<object> Parts { get; set; }

        public List<ISQLEater> AtePortion { get; set; }

        public PatternEatResult TryEat(List<ISQLEater> sqlParts)
        {
            throw new NotSupportedException();
        }

        public List<object> TryEatMixed(List<object> tokensOrPatterns, object leftNeighbour, int itsp)
        {
            int before = itsp - 1;
            while (before >= 0 && tokensOrPatterns[before].GetType() == typeof(WhiteSpaceSequence))
                before--;

            if (before >= 0 && tokensOrPatterns[before].GetType() == typeof(FROM) && tokensOrPatterns[itsp].GetType() != typeof(WhiteSpaceSequence))
            {
                int i = itsp;
                Table = modJOIN.TryGetTable(tokensOrPatterns, ref i, Parts, ConsumedParts);
            }
            if (Table == null)
            {
                Parts.Clear();
                ConsumedParts.Clear();
            }
            return Parts;
        }

        public List<TABLEFIELDSPECIFIER> FieldsInvolved
        {
            get { return new List<TABLEFIELDSPECIFIER>(); }
            set { throw new NotSupportedException(); }
        }
    }
}
