using SQL_Planner.Interfaces;
namespace SQL_Planner.SQL_Token_Types.Keywords
{
    /// <summary>
    /// AS 
    /// </summary>
    class AS : ISQLEater, IKeyword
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
            if (Utilities.IsBeginMatchAndFollowedByWhiteSpace("AS", SQLDinner))
            {
                Result.AteSomething = true;
                Result.AtePortion = SQLDinner.Substring(0, "AS".Length);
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
    }
}
