/*
 * Recognises the NVARCHAR type keyword at the start of a SQL string, with an optional size for
 * printing. TryEat matches only the keyword itself and consumes no size text. A match or a miss is
 * returned and also stored on the instance through AtePortion and AteResult, replacing any earlier
 * attempt. ToString appends the size only when HasSize is set.
 */
namespace Evdavia.UNISQL.SQL_Token_Types.DataTypes
{
    public class NVARCHAR : SQL_Planner.Interfaces.ISQLEater, Evdavia.UNISQL.Interfaces.IDataType_1Dimension, Evdavia.UNISQL.Interfaces.IDataType
    {
        public SQL_Planner.EatResult TryEat(string SQLDinner)
        {
            SQL_Planner.EatResult Result = new SQL_Planner.EatResult();
            Result.Eater = this;
            Result.AteSomething = false;
            Result.AtePortion = "";

            // Eight is the keyword's length, so Substring(0, 8) below cannot run past the end of
            // the input.
            if (SQLDinner.Length >= 8)
            {
                if (SQL_Planner.Utilities.IsBeginMatchAndFollowedByWhiteSpaceOrRoundBracketOrComma("NVARCHAR", SQLDinner))
                {
                    Result.AteSomething = true;
                    Result.AtePortion = SQLDinner.Substring(0, 8);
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
            // For example, HasSize true and Size 50 give "NVARCHAR (50)", while HasSize false
            // gives "NVARCHAR" whatever Size holds.
            return "NVARCHAR" + (this.HasSize ? string.Format(" ({0})", this.Size.ToString()) : "");
        }

        #endregion
    }
}
