/*
 * Recognises the BIT type keyword at the start of a SQL string and prints it back. TryEat builds
 * an EatResult and also stores it and its matched text on the instance, so each instance holds
 * only the outcome of its latest attempt. Size and HasSize are plain settable properties that
 * ToString ignores.
 */
namespace Evdavia.UNISQL.SQL_Token_Types.DataTypes
{
    public class BIT : SQL_Planner.Interfaces.ISQLEater, Evdavia.UNISQL.Interfaces.IDataType
    {
        #region ISQLEater Members

        public SQL_Planner.EatResult TryEat(string SQLDinner)
        {
            SQL_Planner.EatResult Result = new SQL_Planner.EatResult();
            Result.Eater = this;
            Result.AteSomething = false;
            Result.AtePortion = "";

            // The length guard keeps Substring(0, 3) from throwing on shorter input; anything
            // shorter returns the empty, non-matching result.
            if (SQLDinner.Length >= 3)
            {
                if (SQL_Planner.Utilities.IsBeginMatchAndFollowedByWhiteSpaceOrRoundBracketOrComma("BIT", SQLDinner))
                {
                    Result.AteSomething = true;
                    // The match is taken from the input itself, so it keeps the input's own letter
                    // case.
                    Result.AtePortion = SQLDinner.Substring(0, 3);
                }
            }
            // This runs whether or not the match succeeded, so a failed attempt replaces any
            // earlier match with an empty portion.
            this.AtePortion = Result.AtePortion;
            this.AteResult = Result;

            return Result;

        }

        public SQL_Planner.EatResult AteResult { get; set; }

        public string AtePortion { get; set; }

        #region IDataType Members

        public int Size { get; set; }
        public bool HasSize { get; set; }

        #endregion

        #endregion

        #region IDataType Members
        public override string ToString()
        {
            return "BIT";
        }
        #endregion
    }
}
