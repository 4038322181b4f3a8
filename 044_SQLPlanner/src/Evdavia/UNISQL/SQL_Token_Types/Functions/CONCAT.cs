/*
 * Recognises a CONCAT function call at the start of a SQL string. TryEat requires "CONCAT(" in any
 * letter case but consumes only the six-letter name, leaving the bracket and arguments in the
 * input. The result is returned and also stored on the instance, replacing any earlier attempt.
 */
namespace Evdavia.UNISQL.SQL_Token_Types.Functions
{
    public class CONCAT : SQL_Planner.Interfaces.ISQLEater, SQL_Planner.Interfaces.IFunction2Arg, SQL_Planner.Interfaces.IFunction
    {
        #region ISQLEater Members

        public SQL_Planner.EatResult TryEat(string SQLDinner)
        {
            SQL_Planner.EatResult Result = new SQL_Planner.EatResult();
            Result.Eater = this;
            Result.AteSomething = false;
            Result.AtePortion = "";

            if (SQLDinner.Length >= 7)
            {
                if (string.Compare(SQLDinner.Substring(0, 7), "CONCAT(", true) == 0)
                {
                    Result.AteSomething = true;
                    // For "Concat(a, b)" the portion is "Concat"; the "(" is checked but not
                    // eaten.
                    Result.AtePortion = SQLDinner.Substring(0, 6);
                }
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
            return "CONCAT";
        }

        #endregion
    }
}
