/*
 * Recognises the FULL keyword at the start of SQL text and keeps the last EatResult and eaten text
 * on the instance.
 */
using SQL_Planner.Interfaces;

namespace SQL_Planner.SQL_Token_Types.Keywords
{
    /// <summary>
    /// FULL-Keyword eater
    /// </summary>
    internal class FULL : ISQLEater, IKeyword
    {
        public EatResult TryEat(string SQLDinner)
        {
            EatResult result = new EatResult();
            result.Eater = this;
            result.AteSomething = false;
            result.AtePortion = "";

            // When the helper accepts the text, exactly the four characters of the keyword are
            // eaten, whatever follows them.
            if (Utilities.IsBeginMatchAndFollowedByWhiteSpace("FULL", SQLDinner))
            {
                result.AteSomething = true;
                result.AtePortion = SQLDinner.Substring(0, 4);
            }

            AtePortion = result.AtePortion;
            AteResult = result;

            return result;
        }


        public EatResult AteResult { get; set; }

        public string AtePortion { get; set; }
    }
}
