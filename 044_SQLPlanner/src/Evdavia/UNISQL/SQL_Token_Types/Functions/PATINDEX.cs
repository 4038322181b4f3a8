/*
 * Tokenizer entry that recognizes PATINDEX immediately followed by an opening bracket, and renders
 * the token as PATINDEX.
 */
using System;
using SQL_Planner;
using SQL_Planner.Interfaces;

namespace Evdavia.UNISQL.SQL_Token_Types.Functions
{
    public class PATINDEX : ISQLEater, IFunction2Arg, IFunction
    {

        public EatResult TryEat(string SQLDinner)
        {

            EatResult eatResult = new EatResult();
            eatResult.Eater = this;
            eatResult.AteSomething = false;
            eatResult.AtePortion = "";
            if (SQLDinner.Length >= 9)
            {
                // The match ignores case and covers nine characters including the bracket, but
                // only the eight-letter name is eaten, leaving "(" for the next token. Input
                // shorter than nine characters never matches.
                if (String.Compare(SQLDinner.Substring(0, 9), "PATINDEX(", true) == 0)
                {
                    eatResult.AteSomething = true;
                    eatResult.AtePortion = SQLDinner.Substring(0, 8);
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
            return "PATINDEX";
        }
    }
}
