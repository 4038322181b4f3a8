/*
 * Recognises the CBOOL function name at the start of the remaining SQL text when an opening round
 * bracket follows directly.
 */
using SQL_Planner;
using SQL_Planner.Interfaces;

namespace Evdavia.UNISQL.SQL_Token_Types.NonSQLFunctions
{
    //must capture round brackets using OpenRoundBracket and CloseRoundBracket at the same time
    public class CBOOL : ISQLEater, IFunction1Arg
    {
        public EatResult TryEat(string SQLDinner)
        {
            EatResult res = new EatResult();
            res.Eater = this;
            res.AteSomething = false;
            res.AtePortion = "";

            // Six characters, "CBOOL(", are compared case-insensitively, yet only five are eaten.
            // So "cbool(flag)" yields AtePortion "cbool" and leaves the bracket in the text.
            if (SQLDinner.Length >= 6)
                if (string.Compare(SQLDinner.Substring(0, 6), "CBOOL(", true) == 0)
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

        public override string ToString()
        {
            return "CONVERT";
        }
    }
}
