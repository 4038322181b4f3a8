/*
 * Recognises the ASC keyword at the start of the remaining SQL in two ways. The first is the
 * shared whole-word helper, which needs the previous token to be whitespace or absent and
 * whitespace or the end of text after the word. The second, for "ASC," with a comma straight
 * after, needs the previous eaten token to be whitespace. Either way only three characters are
 * consumed.
 */
using System;
using SQL_Planner.Interfaces;

namespace SQL_Planner.SQL_Token_Types.Keywords
{
    class ASC : ISQLEater, IKeyword, IBooleanOperator
    {
        #region ISQLEater Members

        public EatResult TryEat(string SQLDinner)
        {
            EatResult ret = new EatResult();
            ret.Eater = this;
            ret.AteSomething = false;
            ret.AtePortion = "";

            var yesMatch = false;
            yesMatch = Utilities.IsBeginMatchAndFollowedByWhiteSpace("ASC", SQLDinner);
            // The comma form is checked only when the whole-word check failed; it is
            // case-insensitive and leaves the comma for its own token.
            if (!yesMatch && SQLDinner.Length >= 4 && String.Compare(SQLDinner.Substring(0, 4), "ASC,", true) == 0)
            {
                // Here a previous token is required: when LastEaten is null, "ASC," is not
                // accepted by this branch.
                if (Utilities.LastEaten != null && Utilities.LastEaten.GetType() == typeof(WhiteSpace))
                {
                    yesMatch = true;
                }
            }
            if (yesMatch)
            {
                ret.AteSomething = true;
                ret.AtePortion = SQLDinner.Substring(0, 3);
            }
 
            this.AtePortion = ret.AtePortion;
            this.AteResult = ret;
            return ret;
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

        #endregion

        public override string ToString()
        {
            return "ASC";
        }
    }
}
