/*
 * Token eater for the IN keyword in raw SQL text.
 */
using Evdavia.UNISQL.SQL_Token_Types.Database;
using Evdavia.UNISQL.SQL_Token_Types.DataTypes;
using SQL_Planner.Interfaces;

namespace SQL_Planner.SQL_Token_Types.Keywords
{
    class IN : ISQLEater, IKeyword
    {
        public EatResult TryEat(string SQLDinner)
        {
            EatResult er = new EatResult();

            er.Eater = this;
            er.AteSomething = false;
            er.AtePortion = "";

            // The match and the boundary after the keyword are decided by Utilities. On success
            // only the two letters are taken, in the input's casing, and whatever follows is left
            // for the next token.
            if (Utilities.IsBeginMatchAndFollowedByWhiteSpace("IN", SQLDinner))
            {
                er.AteSomething = true;
                er.AtePortion = SQLDinner.Substring(0, 2);
            }

            // Stored even on failure.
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
    }
}
