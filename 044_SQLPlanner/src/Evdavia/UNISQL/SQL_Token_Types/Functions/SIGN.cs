/*
 * Recognises a SIGN function call at the start of SQL text and keeps the result and eaten text on
 * the instance.
 */
using SQL_Planner.Interfaces;

namespace Evdavia.UNISQL.SQL_Token_Types.Functions
{
    /// <summary>
    /// SIGN-Function eater
    /// </summary>
    public class SIGN : ISQLEater, IFunction1Arg, IFunction
    {
        public SQL_Planner.EatResult TryEat(string SQLDinner)
        {
            SQL_Planner.EatResult result = new SQL_Planner.EatResult();
            result.Eater = this;
            result.AteSomething = false;
            result.AtePortion = "";

            // The match needs the opening bracket, compared case-insensitively, but only the name
            // is eaten: for "sign(x)" AtePortion is "sign", which leaves "(x)" for later eaters.
            if (SQLDinner.Length >= 5 &&
            string.Compare(SQLDinner.Substring(0,5), "SIGN(", true) == 0)
            {
                result.AteSomething = true;
                result.AtePortion = SQLDinner.Substring(0, 4);
            }

            AtePortion = result.AtePortion;
            AteResult = result;

            return result;

        }

        public SQL_Planner.EatResult AteResult { get; set; }

        public string AtePortion { get; set; }

        public override string ToString()
        {
            return "SIGN";
        }
    }
}
