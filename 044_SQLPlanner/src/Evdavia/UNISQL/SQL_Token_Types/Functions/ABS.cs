/*
 * Token eater for the ABS function name in raw SQL text.
 */
using Evdavia.UNISQL.SQL_Token_Types.Database;
using Evdavia.UNISQL.SQL_Token_Types.DataTypes;
using SQL_Planner;
using SQL_Planner.Interfaces;

namespace Evdavia.UNISQL.SQL_Token_Types.Functions
{
    public class ABS : ISQLEater, IFunction1Arg, IFunction
    {
        public SQL_Planner.EatResult TryEat(string SQLDinner)
        {
            EatResult er = new EatResult();

            er.Eater = this;
            er.AteSomething = false;
            er.AtePortion = "";

            // Needs ABS immediately followed by an open bracket, in any casing, but eats only the
            // three name letters and leaves the bracket for the next token. abs(x) yields abs,
            // while ABS (x) with a space does not match.
            if (SQLDinner.Length >= 4 && string.Compare(SQLDinner.Substring(0, 4), "ABS(", true) == 0)
            {
                er.AteSomething = true;
                er.AtePortion = SQLDinner.Substring(0, 3);
            }

            this.AtePortion = er.AtePortion;
            this.AteResult = er;
            return er;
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

        public override string ToString()
        {
            return "ABS";
        }
    }
}
