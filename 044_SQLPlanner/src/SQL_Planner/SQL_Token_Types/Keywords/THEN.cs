/*
 * Tokenizer entry that recognizes the keyword THEN when followed by whitespace.
 */
using SQL_Planner.Interfaces;

namespace SQL_Planner.SQL_Token_Types.Keywords
{
    class THEN: ISQLEater, IKeyword
    {

        #region ISQLEater Members

        public EatResult TryEat(string SQLDinner)
        {
            EatResult eatResult = new EatResult();
            eatResult.Eater = this;
            eatResult.AteSomething = false;
            eatResult.AtePortion = "";
            // Only the four letters are eaten. The result is also kept on AtePortion and
            // AteResult, so the token retains what it matched.
            if (Utilities.IsBeginMatchAndFollowedByWhiteSpace("THEN", SQLDinner ))
            {
                eatResult.AteSomething = true;
                eatResult.AtePortion = SQLDinner.Substring(0, 4);
            } 
            this.AtePortion = eatResult.AtePortion;
            this.AteResult = eatResult;
            return eatResult;
        }

        public EatResult AteResult { get; set; }

        public string AtePortion { get; set; }

        #endregion
    }
}
