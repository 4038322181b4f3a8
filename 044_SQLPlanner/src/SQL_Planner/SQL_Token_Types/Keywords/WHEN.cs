using SQL_Planner.Interfaces;

namespace SQL_Planner.SQL_Token_Types.Keywords
{
    /// <summary>
    /// Captures WHEN token
    /// </summary>
    class WHEN : ISQLEater, IKeyword
    {
        /// <summary>
        /// Interface non-directive method. Instead direct the host container to call Utilities.Utilities methods
        /// </summary>
        /// <param name="SQLDinner"></param>
        /// <returns></returns>
        public EatResult TryEat(string SQLDinner)
        {
            EatResult ER = new EatResult();
            ER.Eater = this;
            ER.AteSomething = false;
            ER.AtePortion = "";

            if (Utilities.IsBeginMatchAndFollowedByWhiteSpace("WHEN", SQLDinner))
            {
                ER.AteSomething = true;
                ER.AtePortion = SQLDinner.Substring(0, 4);
            }

            this.AtePortion = ER.AtePortion;
            this.AteResult = ER;
            return ER;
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
    }
}
