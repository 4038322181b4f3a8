/*
 * Recognises the OR boolean operator keyword at the start of the remaining SQL text and prints
 * itself as "OR".
 */
using SQL_Planner.Interfaces;

namespace SQL_Planner.SQL_Token_Types.Keywords
{
    class OR : ISQLEater, IKeyword, IBooleanOperator
    {
        public EatResult TryEat(string SQLDinner)
        {
            EatResult res = new EatResult();
            res.Eater = this;
            res.AteSomething = false;
            res.AtePortion = "";

            // On a match only the first two characters are eaten, so "OR x = 1" gives AtePortion
            // "OR". Otherwise the portion stays empty.
            if (Utilities.IsBeginMatchAndFollowedByWhiteSpace("OR", SQLDinner))
            {
                res.AteSomething = true;
                res.AtePortion = SQLDinner.Substring(0, 2);
            }

            AtePortion = res.AtePortion;
            AteResult = res;
            return res;
        }

        #region ISQLEater Members

        public EatResult AteResult { get; set; }

        public string AtePortion { get; set; }

        #endregion

        public override string ToString()
        {
            return "OR";
        }
    }
}
