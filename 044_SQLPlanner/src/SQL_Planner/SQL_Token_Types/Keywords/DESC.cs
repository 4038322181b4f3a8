/*
 * Tokenizer entry that recognizes the keyword DESC and renders the token as DESC.
 */
using System;
using SQL_Planner.Interfaces;


namespace SQL_Planner.SQL_Token_Types.Keywords
{
    class DESC : ISQLEater, IKeyword, IBooleanOperator
    {
        #region ISQLEater Members

        public EatResult TryEat(string SQLDinner)
        {
            EatResult eatResult = new EatResult();
            eatResult.Eater = this;
            eatResult.AteSomething = false;
            eatResult.AtePortion = "";
            
            Boolean canEat = false;
            // DESC followed by whitespace is accepted first. Failing that, DESC directly followed
            // by a comma is accepted only when the previously eaten token, kept in shared state on
            // Utilities, was WhiteSpace, so the outcome depends on tokenizing order.
            canEat=Utilities.IsBeginMatchAndFollowedByWhiteSpace("DESC", SQLDinner);
            if (!canEat)
            {

                if (SQLDinner.Length>=5)
                {
                if (String.Compare(SQLDinner.Substring(0, 5), "DESC,", true) == 0)
                {
                    if (Utilities.LastEaten != null && Utilities.LastEaten.GetType() == typeof(WhiteSpace))
                    {
                    canEat = true;
                    }
                }
            }
            }
            if (canEat)
            {
                eatResult.AteSomething = true;
                // Only the four letters are eaten, so a following comma stays in the input for its
                // own token.
                eatResult.AtePortion = SQLDinner.Substring(0, 4);
            }
            this.AtePortion = eatResult.AtePortion;
            this.AteResult = eatResult;
            return eatResult;
        }

        public EatResult AteResult { get; set; }

        public string AtePortion { get; set; }

        #endregion

        public override string ToString()
        {
        	return "DESC";
        }
    }
}
