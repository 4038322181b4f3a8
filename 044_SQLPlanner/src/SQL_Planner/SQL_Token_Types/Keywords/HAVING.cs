/*
 * Token eater for the HAVING keyword in raw SQL text.
 */
using Evdavia.UNISQL.SQL_Patterns.SELECTPatterns;
using SQL_Planner.Interfaces;

namespace SQL_Planner.SQL_Token_Types.Keywords
{
    class HAVING : ISQLEater, IKeyword
    {
        public EatResult TryEat(string SQLDinner)
        {
            EatResult er = new EatResult();

            er.Eater = this;
            er.AteSomething = false;
            er.AtePortion = "";

            // The boundary test is left to Utilities. On success exactly the six keyword
            // characters are taken, in the input's casing, and what follows is left for later
            // tokens.
            if (Utilities.IsBeginMatchAndFollowedByWhiteSpace("HAVING", SQLDinner))
            {
                er.AteSomething = true;
                er.AtePortion = SQLDinner.Substring(0, 6);
            }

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
