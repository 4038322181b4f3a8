/*
 * Token eater for the SMALLINT data type keyword in raw SQL text.
 */
using Evdavia.UNISQL.Interfaces;
using SQL_Planner;
using SQL_Planner.Interfaces;

namespace Evdavia.UNISQL.SQL_Token_Types.DataTypes
{
    public class SMALLINT : ISQLEater, IDataType
    {
        public int Size
        {
            get;
            set;
        }
        public bool HasSize
        {
            get;
            set;
        }
        public SQL_Planner.EatResult TryEat(string SQLDinner)
        {
            EatResult er = new EatResult();

            er.Eater = this;
            er.AteSomething = false;
            er.AtePortion = "";

            // The length check keeps Substring in range, and the boundary test after the keyword
            // is left to Utilities. On success the eight characters are kept in the input's own
            // casing.
            if (SQLDinner.Length >= 8 && Utilities.IsBeginMatchAndFollowedByWhiteSpaceOrRoundBracketOrComma("SMALLINT", SQLDinner))
            {
                er.AteSomething = true;
                er.AtePortion = SQLDinner.Substring(0, 8);
            }

            // Stored even when nothing was eaten, so AteResult reflects the last call.
            this.AtePortion = er.AtePortion;
            this.AteResult = er;
            return er;
        }

        public EatResult AteResult
        {
            get;
            set;
        }

        public string AtePortion
        {
            get;
            set;
        }

        public override string ToString()
        {
            return "SMALLINT";
        }
    }
}
