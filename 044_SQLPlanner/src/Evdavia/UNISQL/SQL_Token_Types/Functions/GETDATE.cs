namespace Evdavia.UNISQL.SQL_Token_Types.Functions
{
    using SQL_Planner;
    using SQL_Planner.Interfaces;
    

    /// <summary>
    /// GETDATE  
    /// </summary>
    public class GETDATE : ISQLEater, IFunction0Arg
    {
        /// <summary>
        /// Implements ISQLEater.TryEat();
        /// </summary>
        /// <param name="SQLDinner"></param>
        /// <returns></returns>
        public EatResult TryEat(string SQLDinner)
        {
            EatResult Result = new EatResult();
            Result.Eater = this;
            Result.AteSomething = false;
            Result.AtePortion = "";
            //test for valid eat condition
            if (SQLDinner.Length >= "GETDATE(".Length
                && string.Compare(SQLDinner.Substring(0, "GETDATE(".Length), "GETDATE(", true) == 0
                )
            {
                Result.AteSomething = true;
                Result.AtePortion = SQLDinner.Substring(0, "GETDATE(".Length - 1);
            }
            //return to caller
            AtePortion = Result.AtePortion;
            AteResult = Result;
            return Result;
        }

        /// <summary>
        /// Implements IsQL.AteResult
        /// </summary>
        public EatResult AteResult { get; set; }
        /// <summary>
        /// Implements ISQLEater.AtePortion
        /// </summary>
        public string AtePortion { get; set; }
        /// <summary>
        /// Overidden ToString
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            return "GETDATE";
        }
    }
}
