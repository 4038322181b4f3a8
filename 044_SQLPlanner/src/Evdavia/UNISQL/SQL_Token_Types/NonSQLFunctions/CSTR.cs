/*
 * Recognises a CSTR call at the start of the remaining SQL, case-insensitively, requiring the open
 * bracket but consuming only the four letters of the name so the bracket stays for the next token.
 * When rendered, the token writes CONVERT instead of the consumed text, so the output uses a
 * different function name.
 */
using System;
using SQL_Planner;
using SQL_Planner.Interfaces;
using SQL_Planner.SQL_Patterns;

namespace Evdavia.UNISQL.SQL_Token_Types.NonSQLFunctions
{
    public class CSTR: ISQLEater, IFunction1Arg, IFunction
    {
        #region ISQLEater Members

        public EatResult TryEat(string SQLDinner)
        {
            EatResult ret = new EatResult();
            ret.Eater = this;
            ret.AteSomething = false;
            ret.AtePortion = "";

            if (SQLDinner.Length >= 5 && String.Compare(SQLDinner.Substring(0, 5), "CSTR(", true) == 0)
            {
                ret.AteSomething = true;
                ret.AtePortion = SQLDinner.Substring(0, 4);
            }

            this.AtePortion = ret.AtePortion;
            this.AteResult = ret;
            return ret;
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

        #endregion
        public override string ToString()
        {
            return "CONVERT";
        }
    }
}
