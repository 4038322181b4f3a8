/*
 * Recognises the TOSTRING function name at the start of the SQL text, ignoring case, only when "("
 * follows at once. It eats the eight letters but not the bracket, and records the latest attempt
 * in AtePortion and AteResult.
 */
using System;
using SQL_Planner.Interfaces;
using SQL_Planner;

namespace Evdavia.UNISQL.SQL_Token_Types.Functions
{
    public class TOSTRING : ISQLEater, IFunction1Arg
    {
        #region ISQLEater Members

        public EatResult TryEat(string SQLDinner)
        {
            EatResult ER = new EatResult();
            ER.Eater = this;
            ER.AteSomething = false;
            ER.AtePortion = "";

            if (SQLDinner.Length >= 9)
            {
                if (String.Compare(SQLDinner.Substring(0, 9), "TOSTRING(", true) == 0)
                {
                    ER.AteSomething = true;
                    ER.AtePortion = SQLDinner.Substring(0, 8);
                }
            }

            AtePortion = ER.AtePortion;
            AteResult = ER;

            return ER;
        }


        public EatResult AteResult { get; set; }

        public string AtePortion { get; set; }

        #endregion

        public override string ToString()
        {
            // The token renders as CONVERT, not as the name it matched.
            return "CONVERT";
        }
    }
}
