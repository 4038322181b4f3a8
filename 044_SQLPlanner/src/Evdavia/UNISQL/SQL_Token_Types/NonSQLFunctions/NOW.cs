/*
 * Tokenizer entry that recognizes the name NOW and renders the token as GETDATE.
 */
using System;
using SQL_Planner;
using SQL_Planner.Interfaces;

namespace Evdavia.UNISQL.SQL_Token_Types.NonSQLFunctions
{
    public class NOW : ISQLEater, IFunction0Arg, IFunction
    {

        public EatResult TryEat(string SQLDinner)
        {

            EatResult eatResult = new EatResult();
            eatResult.Eater = this;
            eatResult.AteSomething = false;
            eatResult.AtePortion = "";
            // Input must be at least five characters long, so a four-character remainder such as
            // "NOW)" is not matched even though the check below lists it.
            if (SQLDinner.Length >= 5)
            {
                // NOW is accepted when followed by an opening or closing bracket, a comma, a space
                // and comma, or whitespace as judged by the helper. Comparisons ignore case, and
                // only the three letters are eaten.
                if ((String.Compare(SQLDinner.Substring(0, 4), "NOW(", true) == 0) || (String.Compare(SQLDinner.Substring(0, 4), "NOW)", true) == 0) || (String.Compare(SQLDinner.Substring(0, 4), "NOW,", true) == 0) || (String.Compare(SQLDinner.Substring(0, 5), "NOW ,", true) == 0)  || Utilities.IsBeginMatchAndFollowedByWhiteSpace("NOW", SQLDinner ))
                {
                    eatResult.AteSomething = true;
                    eatResult.AtePortion = SQLDinner.Substring(0, 3);
                }
            }
            this.AtePortion = eatResult.AtePortion;
            this.AteResult = eatResult;
            return eatResult;
        }

        public EatResult AteResult { get; set; }

        public string AtePortion { get; set; }


      public override string ToString()
        {
            return "GETDATE";
        }
    }
}
