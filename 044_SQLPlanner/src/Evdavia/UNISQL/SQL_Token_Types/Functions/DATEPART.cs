/*
 * Recognises DATEPART as a function name only when an opening bracket follows it at once,
 * comparing without regard to case. The bracket is checked but not eaten, so it stays in the
 * input. Each attempt overwrites the stored AtePortion and AteResult.
 */
using SQL_Planner.Interfaces;

namespace Evdavia.UNISQL.SQL_Token_Types.Functions
{
    public  class DATEPART : ISQLEater ,SQL_Planner.Interfaces.IFunction2Arg,IFunction,IArgument
    {
        public SQL_Planner.EatResult TryEat(string SQLDinner)
        {
            SQL_Planner.EatResult rv = new SQL_Planner.EatResult();
            rv.Eater = this;
            rv.AteSomething = false;
            rv.AtePortion = "";
            if (SQLDinner.Length >= 9)
            {
                if (string.Compare(SQLDinner.Substring(0, 9), "DATEPART(", true) == 0)
                {
                    rv.AteSomething = true;
                    // Nine characters are compared but only eight are kept. "datepart(yy, x)"
                    // gives "datepart" in the caller's casing, and "DATEPART (" with a space
                    // before the bracket does not match.
                    rv.AtePortion = SQLDinner.Substring(0, 8);
                }
            }
            AtePortion = rv.AtePortion;
            AteResult = rv;
            return rv;
        }


        public SQL_Planner.EatResult AteResult
        {
            get;
            set;
        }

        public string AtePortion
        {
            get;
            set;
        }


        public override string ToString()
        {
            return "DATEPART";
        }
    }
}
