/*
 * Recognises the ON keyword at the start of SQL text and eats its two letters when the Utilities
 * prefix test passes. Each attempt overwrites AtePortion and AteResult.
 */
using SQL_Planner;
using SQL_Planner.Interfaces;

namespace SQL_Planner.SQL_Token_Types.Keywords
{
    class ON:ISQLEater,IKeyword
    {

        public EatResult TryEat(string SQLDinner)
        {
            EatResult rv = new EatResult();
            rv.Eater = this;
            rv.AteSomething = false;
            rv.AtePortion = "";
            if (Utilities.IsBeginMatchAndFollowedByWhiteSpace("ON", SQLDinner))
            {
                rv.AteSomething = true;
                // "ON a.id = b.id" gives "ON", and the rest, space included, stays for later
                // eaters.
                rv.AtePortion = SQLDinner.Substring(0, 2);
            }
            AtePortion = rv.AtePortion;
            AteResult = rv;
            return rv;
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
