/*
 * Recognises the ORDER keyword at the start of the remaining SQL text. PatternParser uses this
 * type to split off the ORDER BY section and to pick its target list.
 */
using SQL_Planner.Interfaces;

namespace SQL_Planner.SQL_Token_Types.Keywords
{
    class ORDER : ISQLEater, IKeyword
    {
        public EatResult TryEat(string SQLDinner)
        {
            EatResult res = new EatResult();
            res.Eater = this;
            res.AteSomething = false;
            res.AtePortion = "";

            // On a match five characters are eaten, keeping the input's casing.
            if (Utilities.IsBeginMatchAndFollowedByWhiteSpace("ORDER", SQLDinner))
            {
                res.AteSomething = true;
                res.AtePortion = SQLDinner.Substring(0, 5);
            }

            AtePortion = res.AtePortion;
            AteResult = res;
            return res;
        }
        #region ISQLEater Members

        public EatResult AteResult { get; set; }

        public string AtePortion { get; set; }
        #endregion
    }
}
