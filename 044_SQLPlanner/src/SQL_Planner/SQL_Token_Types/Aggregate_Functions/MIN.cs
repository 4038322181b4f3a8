/*
 * Recognises the MIN aggregate name at the start of the remaining SQL text when an opening round
 * bracket follows at once.
 */
using SQL_Planner;
using SQL_Planner.Interfaces;

namespace SQL_Planner.SQL_Token_Types.Aggregate_Functions
{
    //must capture round brackets using OpenRoundBracket and CloseRoundBracket at the same time
    class MIN : ISQLEater, IAggregateFunc, IFunction1Arg
    {
        public EatResult TryEat(string SQLDinner)
        {
            EatResult res = new EatResult();
            res.Eater = this;
            res.AteSomething = false;
            res.AtePortion = "";

            // "MIN(" is compared case-insensitively across four characters, but only three are
            // eaten, so "min(price)" gives AtePortion "min". Text shorter than four characters
            // never matches.
            if (SQLDinner.Length >= 4)
                if (string.Compare(SQLDinner.Substring(0, 4), "MIN(", true) == 0)
                {
                    res.AteSomething = true;
                    res.AtePortion = SQLDinner.Substring(0, 3);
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
            return "MIN";
        }
    }
}
