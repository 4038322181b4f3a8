/*
 * Keyword token for LEFT. TryEat takes four characters when
 * Utilities.IsBeginMatchAndFollowedByWhiteSpace accepts the text, and keeps the outcome on the
 * instance.
 */
using SQL_Planner.Interfaces;

namespace SQL_Planner.SQL_Token_Types.Keywords
{
    class LEFT:ISQLEater,IKeyword
    {
        #region ISQLEater Members
        public EatResult TryEat(string SQLDinner)
        {
            EatResult eatResult = new EatResult();

            eatResult.Eater = this;
            eatResult.AteSomething = false;
            eatResult.AtePortion = "";//eat portion must always be init or if not found must be the empty string

            if (Utilities.IsBeginMatchAndFollowedByWhiteSpace("LEFT", SQLDinner))
            {
                eatResult.AteSomething = true;
                eatResult.AtePortion = SQLDinner.Substring(0, 4);
            }

            // A failed try resets AtePortion to empty. With no ToString override, printing this
            // token gives its type name, not the text.
            AtePortion = eatResult.AtePortion;
            AteResult = eatResult;

            return eatResult;

        }

        public EatResult AteResult { get; set; }

        public string AtePortion { get; set; }

        #endregion
    }
}
