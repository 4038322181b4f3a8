/*
 * Recognises an IIF call at the start of the remaining SQL, case-insensitively, consuming only the
 * three letters so the open bracket remains for the next token. The instance records the result
 * for later reads.
 */
using System;
using SQL_Planner;
using SQL_Planner.Interfaces;
using SQL_Planner.SQL_Patterns;

namespace Evdavia.UNISQL.SQL_Token_Types.NonSQLFunctions
{
    public class IIF: ISQLEater, IFunction3Arg, IFunction
    {
        #region ISQLEater Members

        public EatResult TryEat(string SQLDinner)
        {
            EatResult ret = new EatResult();
            ret.Eater = this;
            ret.AteSomething = false;
            ret.AtePortion = "";

            if (SQLDinner.Length>=4&&String.Compare(SQLDinner.Substring(0, 4), "IIF(", true) == 0)
            {
                ret.AteSomething = true;
                ret.AtePortion = SQLDinner.Substring(0, 3);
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
        /// <summary>
        /// Returns an empty string, so this keyword contributes no text of its own when the
        /// statement is written back out.
        /// </summary>
        public override string ToString()
    {
        return "";
    }
    }
}
