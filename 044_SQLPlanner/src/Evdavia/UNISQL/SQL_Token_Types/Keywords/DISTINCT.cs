/*
 * Recognises the DISTINCT keyword at the start of the remaining SQL text and records the outcome
 * in its own AteResult and AtePortion.
 */
using SQL_Planner;
using SQL_Planner.Interfaces;

namespace Evdavia.UNISQL.SQL_Token_Types.Keywords
{
    class DISTINCT : ISQLEater, IKeyword
    {
        public SQL_Planner.EatResult TryEat(string SQLDinner)
        {
            EatResult res = new EatResult();
            res.Eater = this;
            res.AteSomething = false;
            res.AtePortion = "";

            // The Utilities check alone decides the match. On success the first eight characters,
            // in the input's casing, become the eaten portion.
            if (Utilities.IsBeginMatchAndFollowedByWhiteSpace("DISTINCT", SQLDinner))
            {
                res.AteSomething = true;
                res.AtePortion = SQLDinner.Substring(0, 8);
            }

            AtePortion = res.AtePortion;
            AteResult = res;
            return res;
        }

        #region ISQLEater Members

        public SQL_Planner.EatResult AteResult { get; set; }

        public string AtePortion { get; set; }

        #endregion

        public override string ToString()
        {
            return "DISTINCT";
        }
    }
}
