/*
 * Recognises the VARCHAR type keyword at the start of a SQL string and holds an optional size.
 * TryEat consumes only the seven keyword characters, so any size in brackets is left in the input
 * for other code. Each attempt, match or miss, is returned and also stored on the instance,
 * overwriting the result of any earlier call.
 */
namespace Evdavia.UNISQL.SQL_Token_Types.DataTypes
{
    public class VARCHAR : SQL_Planner.Interfaces.ISQLEater, Evdavia.UNISQL.Interfaces.IDataType_1Dimension, Evdavia.UNISQL.Interfaces.IDataType
    {
        public SQL_Planner.EatResult TryEat(string SQLDinner)
        {
            SQL_Planner.EatResult Result = new SQL_Planner.EatResult();
            Result.Eater = this;
            Result.AteSomething = false;
            Result.AtePortion = "";

            // The guard equals the keyword length so that Substring(0, 7) cannot throw; shorter
            // input yields the empty, non-matching result.
            if (SQLDinner.Length >= 7)
            {
                if (SQL_Planner.Utilities.IsBeginMatchAndFollowedByWhiteSpaceOrRoundBracketOrComma("VARCHAR", SQLDinner))
                {
                    Result.AteSomething = true;
                    // Only the keyword is consumed; in "VARCHAR(20)" the text "(20)" remains for
                    // the caller.
                    Result.AtePortion = SQLDinner.Substring(0, 7);
                }
            }
            this.AtePortion = Result.AtePortion;
            this.AteResult = Result;

            return Result;
        }

        #region IDataType_1Dimension Members

        public int Size { get; set; }
        public bool HasSize { get; set; }

        #endregion

        #region ISQLEater Members

        public SQL_Planner.EatResult AteResult { get; set; }

        public string AtePortion { get; set; }

        #endregion

        #region IDataType Members

        public override string ToString()
        {
            return "NVARCHAR" + (this.HasSize ? string.Format(" ({0})", this.Size.ToString()) : "");
        }

        #endregion
    }
}
