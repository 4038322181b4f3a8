/*
 * Tokenizer entry that eats the first five characters of any input starting with INNER.
 */
using System;
using SQL_Planner.Interfaces;

namespace SQL_Planner.SQL_Token_Types.Literals
{
    class StringLiteral : ISQLEater
    {

        public EatResult TryEat(string SQLDinner)
        {

            EatResult eatResult = new EatResult();
            eatResult.Eater = this;
            eatResult.AteSomething = false;
            eatResult.AtePortion ="";
            // The input is upper-cased before the search, so any casing matches. No following
            // character is checked, so a longer word starting with INNER also loses its first five
            // characters.
            if (SQLDinner.ToUpper().IndexOf("INNER") == 0)
            {
                eatResult.AteSomething = true;
                eatResult.AtePortion = SQLDinner.Substring(0,5);
            }
            this.AtePortion = eatResult.AtePortion;
            this.AteResult = eatResult;
            return eatResult;
        }

        public EatResult AteResult { get; set; }

        public string AtePortion { get; set; }
    }
}
