/*
 * Holds a table name and eaten text that are set from outside. TryEat always throws, so a TABLE
 * cannot be read directly from SQL text.
 */
using System;

namespace SQL_Planner.SQL_Token_Types.Database
{
    class TABLE : Interfaces.ISQLEater
    {
        public string TableName { get; set; }

        public string AtePortion { get; set; }

        #region ISQLEater Members

        public EatResult AteResult { get; set; }

        public EatResult TryEat(string SQLDinner)
        {
            throw new Exception("I cannot eat SQL statements directly");
        }
        #endregion
    }
}
