/*
 * Single-character arithmetic operator token: TryEat takes one leading +, -, * or / and nothing
 * more, so *x yields *.
 */
using SQL_Planner.Interfaces;

namespace SQL_Planner
{
    class Operator:ISQLEater
    {

        #region ISQLEater Members

        public EatResult TryEat(string SQLDinner)
        {
            EatResult eatResult = new EatResult();
            eatResult.Eater = this;//set the eater as me
            eatResult.AteSomething = false; //not eaten yet
            eatResult.AtePortion = "";//eat nothing yet;

            // c stays empty for empty input, so an empty string gives a no-match result instead of
            // failing on SQLDinner[0].
            string c = "";

            if (SQLDinner.Length > 0)
            {
                c = SQLDinner[0].ToString();
            }

            if (c == "+" || c == "-" || c == "*" || c == "/")
            {
                eatResult.AteSomething = true;//ateHERE!!
                eatResult.AtePortion = SQLDinner.Substring(0, 1);
            }

            AtePortion = eatResult.AtePortion;
            AteResult = eatResult;

            return eatResult;

        }

        public EatResult AteResult { get; set; }

        public string AtePortion { get; set; }

        #endregion

        /// <summary>
        /// Returns the last eaten character, which is null before any TryEat call.
        /// </summary>
        public override string ToString()
        {
            return this.AtePortion;
        }
    }
}
