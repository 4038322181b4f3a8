/*
 * Recognises TINYINT at the start of SQL text. A match eats exactly seven characters, and each
 * TryEat call, successful or not, replaces the stored AtePortion and AteResult.
 */
using SQL_Planner.Interfaces;
using Evdavia.UNISQL.Interfaces;

namespace Evdavia.UNISQL.SQL_Token_Types.DataTypes
{
    public class TINYINT : ISQLEater,IDataType
    {
        public int Size { get; set; }
        public bool HasSize { get; set; }
        public SQL_Planner.EatResult TryEat(string SQLDinner)
        {
            SQL_Planner.EatResult rv = new SQL_Planner.EatResult();
            rv.Eater = this;
            rv.AteSomething = false;
            rv.AtePortion = "";
            // Seven is the keyword length. The guard stops Substring(0, 7) from running past
            // shorter input.
            if (SQLDinner.Length >= 7)
            {
                if (SQL_Planner.Utilities.IsBeginMatchAndFollowedByWhiteSpaceOrRoundBracketOrComma("TINYINT", SQLDinner))
                {
                    rv.AteSomething = true;
                    rv.AtePortion = SQLDinner.Substring(0, 7);
                }
            }
            AtePortion = rv.AtePortion;
            AteResult = rv;
            return rv;
        }


        public SQL_Planner.EatResult AteResult
        {
            get;
            set;
        }

        public string AtePortion
        {
            get;
            set;
        }

        /// <summary>
        /// Size and HasSize are ignored here, so the text is always a plain TINYINT.
        /// </summary>
        public override string ToString()
        {
            return "TINYINT";
        }
    }
}
