/*
 * Recognises the UPPER function name at the start of the SQL text, ignoring case, only when "("
 * follows at once. It eats the five letters but leaves the bracket, and records the latest attempt
 * in AtePortion and AteResult.
 */
using System;
using SQL_Planner.Interfaces;
using SQL_Planner;

namespace Evdavia.UNISQL.SQL_Token_Types.Functions
{
    public class UPPER : ISQLEater, IFunction1Arg
    {
        #region ISQLEater Members

        public EatResult TryEat(string SQLDinner)
        {
            EatResult ER = new EatResult();
            ER.Eater = this;
            ER.AteSomething = false;
            ER.AtePortion = "";

            // Six characters are needed to check the bracket, and this guard keeps Substring in
            // range.
            if (SQLDinner.Length>=6)
            {
                if (String.Compare(SQLDinner.Substring(0,6), "UPPER(",true)==0)
                {
                    ER.AteSomething = true;
                    ER.AtePortion = SQLDinner.Substring(0,5);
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
            return "UPPER";
        }
    }
}
