using SQL_Planner.Interfaces;
namespace SQL_Planner
{
    /// <summary>
    /// FROM - handles not just from but checks for the following
    /// 1) Proper casing of from;
    /// 2) ignores the word already processed "frommined"
    /// 3) if a word continues from FROM - ie no white space, will return false
    /// </summary>
    class FROM : ISQLEater, IKeyword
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
            if (Utilities.IsBeginMatchAndFollowedByWhiteSpace("FROM", SQLDinner))
            {
                Result.AteSomething = true;
                Result.AtePortion = SQLDinner.Substring(0, "FROM".Length);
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
