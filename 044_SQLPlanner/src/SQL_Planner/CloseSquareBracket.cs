/*
 * Token that recognises a single ] character at the start of the SQL text and records the
 * one-character outcome on the instance.
 */
using SQL_Planner;
using SQL_Planner.Interfaces;
using SQL_Planner.SQL_Patterns.DatabasePatterns;
using SQL_Planner.SQL_Token_Types.JOINS;

namespace SQL_Planner
{
    /// <summary>
    /// Handles ] close bracket.
    /// </summary>
    internal class CloseSquareBracket : ISQLEater
    {

        public EatResult TryEat(string SQLDinner)
        {

            EatResult eatresult = new EatResult();
            eatresult.Eater = this;
            eatresult.AteSomething = false;
            eatresult.AtePortion = "";

            // SQLDinner must be non-empty, because indexing an empty string throws. Only the first
            // character is examined, so "]x" eats just "]".
            char c = SQLDinner[0];
            if (c.ToString() == "]")
            {
                eatresult.AteSomething = true;
                eatresult.AtePortion = SQLDinner.Substring(0, 1);
            }

            this.AtePortion = eatresult.AtePortion;
            this.AteResult = eatresult;
            return eatresult;

        }

        public EatResult AteResult
        {
            get;
            set;
        }

        public string AtePortion
        {
            get;
            set;

        }

    }
}
