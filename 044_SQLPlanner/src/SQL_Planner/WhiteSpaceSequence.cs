/*
 * Token type for whitespace runs that only carries AtePortion and AteResult; TryEat always throws,
 * so these properties are never set by matching.
 */
using System;
using SQL_Planner.Interfaces;

namespace SQL_Planner
{
    class WhiteSpaceSequence : ISQLEater
    {
        #region ISQLEater Members

        public string AtePortion { get; set; }

        public EatResult AteResult { get; set; }

        public EatResult TryEat(string SQLDinner)
        {
            throw new Exception("I cannot eat any SQL dinner directly");
        }

        #endregion
    }
}
