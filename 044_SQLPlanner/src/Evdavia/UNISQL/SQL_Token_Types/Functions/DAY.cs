/*
 * Recognises DAY as a function name only when an opening bracket follows at once, comparing
 * without regard to case. It eats the three letters without the bracket, and TryEat overwrites
 * AtePortion and AteResult on each call.
 */
using SQL_Planner.Interfaces;

namespace Evdavia.UNISQL.SQL_Token_Types.Functions
{
    public class DAY : ISQLEater,IFunction1Arg,IFunction
    {
        public SQL_Planner.EatResult TryEat(string SQLDinner)
        {
            SQL_Planner.EatResult rv = new SQL_Planner.EatResult();
            rv.Eater = this;
            rv.AteSomething = false;
            rv.AtePortion = "";
            if (SQLDinner.Length >= 4)
            {
                if (string.Compare(SQLDinner.Substring(0, 4), "DAY(", true) == 0)
                {
                    rv.AteSomething = true;
                    // "Day(x)" gives "Day". "DAY (x)" fails because the fourth character must be
                    // the bracket.
                    rv.AtePortion = SQLDinner.Substring(0, 3);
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


        /// <summary>
        /// Prints as DATEPART, not DAY, so the output text does not repeat the matched name.
        /// </summary>
        public override string ToString()
        {
            return "DATEPART";
        }
    }
}
