/*
 * Recognises a single opening square bracket as the first character of the remaining SQL text.
 */
using SQL_Planner.Interfaces;

namespace SQL_Planner
{
    class OpenSquareBracket : ISQLEater
    {
        public EatResult TryEat(string SQLDinner)
        {

            EatResult res = new EatResult();
            res.Eater = this;
            res.AteSomething = false;
            res.AtePortion = "";

            // A match eats exactly one character, "[". Any other first character leaves
            // AteSomething false and an empty portion, and both are also stored on this instance.
            if (SQLDinner[0].ToString() == "[")
            {
                res.AteSomething = true;
                res.AtePortion = SQLDinner.Substring(0, 1);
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
