/*
 * Keyword token for AND, also marked as a boolean operator. TryEat takes three characters when
 * Utilities.IsBeginMatchAndFollowedByWhiteSpace accepts the text.
 */
using SQL_Planner.Interfaces;

namespace SQL_Planner.SQL_Token_Types.Keywords
{
    class AND:ISQLEater, IKeyword, IBooleanOperator
    {
        #region ISQLEater Members

        public EatResult TryEat(string SQLDinner)
        {
            EatResult eatResult = new EatResult();

            eatResult.Eater = this;
            eatResult.AteSomething = false;
            eatResult.AtePortion = "";//eat portion must always be init or if not found must be the empty string

            // There is no length check here: Substring(0, 3) is taken only when the helper
            // accepts, so the helper's answer alone guards its range.
            if (Utilities.IsBeginMatchAndFollowedByWhiteSpace("AND", SQLDinner))
            {
                eatResult.AteSomething = true;
                eatResult.AtePortion = SQLDinner.Substring(0, 3);
            }

            AtePortion = eatResult.AtePortion;
            AteResult = eatResult;

            return eatResult;

        }

        #endregion

        public EatResult AteResult { get; set; }

        public string AtePortion { get; set; }

        /// <summary>
        /// Returns the fixed keyword rather than AtePortion.
        /// </summary>
        public override string ToString()
        {
            return "AND";
        }
    }
}
