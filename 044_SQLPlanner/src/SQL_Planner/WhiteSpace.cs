/*
 * Eats a single whitespace character from the start of SQL text. A space, tab, carriage return or
 * line feed counts as a match; anything else, or empty input, returns a non-matching result with
 * an empty portion. Each call also stores its result on the instance, replacing any earlier one.
 */
namespace SQL_Planner
{
    internal class WhiteSpace : Interfaces.ISQLEater
    {
        #region ISQLEater Members

        public EatResult TryEat(string SQLDinner)
        {
            EatResult Result = new EatResult();
            Result.Eater = this;
            Result.AteSomething = false;
            Result.AtePortion = "";
            string c = "";
            // Empty input leaves c as an empty string, so the test below fails and the indexer is
            // never used on an empty string.
            if (SQLDinner.Length > 0)
            {
                c = SQLDinner[0].ToString();
            }

            if (c == " " || c == "\t" || c == "\r" || c == "\n")
            {
                Result.AteSomething = true;
                // Exactly one character is consumed even if more whitespace follows: for "
                // SELECT" the portion is a single space, and a second call is needed for the
                // other.
                Result.AtePortion = SQLDinner.Substring(0, 1);
            }

            this.AtePortion = Result.AtePortion;
            this.AteResult = Result;

            return Result;
        }

        public SQL_Planner.EatResult AteResult { get; set; }

        public string AtePortion { get; set; }

        #endregion
    }
}
