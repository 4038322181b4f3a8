using System;
using System.Collections.Generic;
using SQL_Planner.Interfaces;
using SQL_Planner.SQL_Patterns.DatabasePatterns;
using SQL_Planner.SQL_Token_Types.Keywords;
using SQL_Planner.SQL_Token_Types.Literals;
using SQL_Planner.SQL_Token_Types.Unknown;

namespace SQL_Planner.SQL_Patterns
{
    /// <summary>
    /// What INNERJOIN, LEFTJOIN and FULLJOIN share: eating "INNER|LEFT [OUTER]|FULL [OUTER] JOIN table [[AS] alias] ON conditions"
    /// from the mix of tokens and patterns, writing the join back as SQL, and listing the fields its conditions name.
    /// </summary>
    internal static class modJOIN
    {
        public static PatternEatResult TryEat(IJOIN join, string kind, List<ISQLEater> sqlParts)
        {
            throw new NotSupportedException();
        }

        public static void TryGetJoin(IJOIN join, string kind, List<object> tokensOrPatterns, object leftNeighbour, int itsp)
        {
            List<object> parts = new List<object>();
            List<object> consumed = new List<object>();
            int i = itsp;

            Type kindKeyword = kind == "LEFT" ? typeof(LEFT) : kind == "FULL" ? typeof(FULL) : typeof(INNER);
            bool valid = tokensOrPatterns[i].GetType() == kindKeyword && TryTake(tokensOrPatterns, ref i, kindKeyword, parts, consumed);
            if (valid && kind != "INNER")
                TryTake(tokensOrPatterns, ref i, typeof(OUTER), parts, consumed);
            valid = valid && TryTake(tokensOrPatterns, ref i, typeof(JOIN), parts, consumed);

            TABLESPECIFIER table = valid ? TryGetTable(tokensOrPatterns, ref i, parts, consumed) : null;
            valid = table != null
                && TryTake(tokensOrPatterns, ref i, typeof(ON), parts, consumed)
                && TryTake(tokensOrPatterns, ref i, typeof(CONDITIONCONTAINER), parts, consumed);

            if (valid)
            {
                join.Table = table;
                join.JoinConditionContainer = (CONDITIONCONTAINER)parts[parts.Count - 1];
                join.JoinConditions = null;
            }
            else
            {
                parts.Clear();
                consumed.Clear();
            }
            join.Parts = parts;
            join.ConsumedParts = consumed;
        }

        /// <summary>
        /// Eats a table name ("table" or "connectionID.table") and its alias ("[AS] alias") from position i on,
        /// skipping white space. Returns null, and eats nothing, when no table name stands there.
        /// </summary>
        internal static TABLESPECIFIER TryGetTable(List<object> tokensOrPatterns, ref int i, List<object> parts, List<object> consumed)
        {
            TABLESPECIFIER table = new TABLESPECIFIER();
            if (TryTake(tokensOrPatterns, ref i, typeof(NumberLiteral), parts, consumed))
            {
                table.ConnectionID = parts[parts.Count - 1].ToString();
                if (!TryTake(tokensOrPatterns, ref i, typeof(Period), parts, consumed))
                    return null;
            }
            if (!TryTake(tokensOrPatterns, ref i, typeof(UNKOWNWord), parts, consumed))
                return null;
            table.TableName = parts[parts.Count - 1].ToString();

            if (TryTake(tokensOrPatterns, ref i, typeof(AS), parts, consumed))
            {
                if (!TryTake(tokensOrPatterns, ref i, typeof(UNKOWNWord), parts, consumed))
                    return null;
                table.AliasName = parts[parts.Count - 1].ToString();
            }
            else if (TryTake(tokensOrPatterns, ref i, typeof(UNKOWNWord), parts, consumed))
                table.AliasName = parts[parts.Count - 1].ToString();

            return table;
        }

        /// <summary>
        /// Takes the next item of the given type, with the white space before it, and moves i past it.
        /// </summary>
        private static bool TryTake(List<object> tokensOrPatterns, ref int i, Type type, List<object> parts, List<object> consumed)
        {
            int next = i;
            while (next < tokensOrPatterns.Count && tokensOrPatterns[next].GetType() == typeof(WhiteSpaceSequence))
                next++;
            if (next >= tokensOrPatterns.Count || tokensOrPatterns[next].GetType() != type)
                return false;

            for (; i <= next; i++)
                consumed.Add(tokensOrPatterns[i]);
            parts.Add(tokensOrPatterns[next]);
            return true;
        }

        public static string ToString(IJOIN join, Utilities.Renamer renamer)
        {
            string kind = join is LEFTJOIN ? "LEFT" : join is FULLJOIN ? "FULL" : "INNER";
            string sql = " " + kind + " JOIN " + Utilities.WrapSQLTableOrField(join.Table.TableName);
            if (!String.IsNullOrEmpty(join.Table.AliasName))
                sql += " AS " + Utilities.WrapSQLTableOrField(join.Table.AliasName);
            return sql + " ON " + join.JoinConditionContainer.ToString(renamer);
        }

        public static List<TABLEFIELDSPECIFIER> FieldsInvolved(IJOIN join)
        {
            return join.JoinConditionContainer.FieldsInvolved;
        }
    }
}
