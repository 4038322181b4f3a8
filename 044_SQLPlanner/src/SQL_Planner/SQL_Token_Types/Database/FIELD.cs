/*
 * Holds a table name and a field name as a token. Its TryEat always throws, so it cannot be used
 * to scan SQL text; instances must be created and filled by other code, which sets the names and
 * the AtePortion and AteResult properties directly.
 */
using System;

namespace SQL_Planner.SQL_Token_Types.Database
{
    internal class FIELD : Interfaces.ISQLEater
    {
        public string TableName { get; set; }
        public string FieldName { get; set; }

        #region ISQLEater Members

        public string AtePortion
        {
            get;
            set;
        }

        public EatResult AteResult
        {
            get;
            set;
        }

        public EatResult TryEat(string SQLDinner)
        {
            throw new Exception("I cannot eat SQL statements directly");
        }

        #endregion
    }

}
