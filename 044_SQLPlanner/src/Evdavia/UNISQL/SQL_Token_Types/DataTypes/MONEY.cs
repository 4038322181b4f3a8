/*
 * Recognises the MONEY data type keyword at the start of SQL text. TryEat fills an EatResult that
 * names this instance as eater and, on a match, holds the first five characters. It also stores
 * that result and portion on the instance, so each call overwrites the last one.
 */
using SQL_Planner.Interfaces;
using Evdavia.UNISQL.Interfaces;

namespace Evdavia.UNISQL.SQL_Token_Types.DataTypes
{
    /// <summary>
    /// MONEY-Data type eater
    /// </summary>
    public class MONEY : ISQLEater, IDataType
    {
        public int Size { get; set; }

        public bool HasSize { get; set; }


        public SQL_Planner.EatResult TryEat(string SQLDinner)
        {
            SQL_Planner.EatResult result = new SQL_Planner.EatResult();
            result.Eater = this;
            result.AteSomething = false;
            result.AtePortion = "";

            // The length test runs first, so Substring(0, 5) never sees shorter text; a failed
            // check leaves AtePortion as an empty string.
            if (SQLDinner.Length >= 5 && 
                    SQL_Planner.Utilities.IsBeginMatchAndFollowedByWhiteSpaceOrRoundBracketOrComma("MONEY", SQLDinner))
            {
                result.AteSomething = true;
                result.AtePortion = SQLDinner.Substring(0, 5);
            }

            AtePortion = result.AtePortion;
            AteResult = result;

            return result;
        }

        public SQL_Planner.EatResult AteResult { get; set; }

        public string AtePortion { get; set; }

        public override string ToString()
        {
            return "MONEY";
        }
    }
}
