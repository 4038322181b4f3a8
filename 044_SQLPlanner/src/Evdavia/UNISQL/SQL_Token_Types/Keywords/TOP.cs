/*
 * Recognises the TOP keyword at the start of a SQL string. Unlike the data-type eaters, a match
 * here needs whitespace after the keyword, so "TOP(" is not accepted by this check. The result is
 * returned and also stored on the instance.
 */
namespace Evdavia.UNISQL.SQL_Token_Types.Keywords
{
    internal class TOP : SQL_Planner.Interfaces.ISQLEater, SQL_Planner.Interfaces.IKeyword
    {
        #region ISQLEater Members

        public SQL_Planner.EatResult TryEat(string SQLDinner)
        {
            SQL_Planner.EatResult Result = new SQL_Planner.EatResult();
            Result.Eater = this;
            Result.AteSomething = false;
            Result.AtePortion = "";

            // There is no length guard in this method, so Substring(0, 3) depends on the utility
            // matching only when at least three characters are present.
            if (SQL_Planner.Utilities.IsBeginMatchAndFollowedByWhiteSpace("TOP", SQLDinner))
            {
                Result.AteSomething = true;
                Result.AtePortion = SQLDinner.Substring(0, 3);
            }
            this.AtePortion = Result.AtePortion;
            this.AteResult = Result;

            return Result;
        }

        public SQL_Planner.EatResult AteResult { get; set; }

        public string AtePortion { get; set; }

        #endregion

        #region IDataType Members
        public override string ToString()
        {
            return "TOP";
        }
        #endregion
    }
}
