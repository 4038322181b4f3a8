/*
 * Recognises the SUM aggregate at the start of SQL text and stands for it as a one-argument
 * function token.
 */
using System;

using SQL_Planner.Interfaces;
using Evdavia;
using Evdavia.UNISQL.Interfaces;
using Evdavia.UNISQL;
using Evdavia.UNISQL.SQL_Token_Types.Functions;
using Evdavia.UnderDevelopmentTools;

namespace SQL_Planner.SQL_Token_Types.Aggregate_Functions
{
    internal class SUM : ISQLEater, IAggregateFunc, IFunction1Arg
    {

        /// <summary>
        /// The match needs "SUM(" in any letter case, but only the three letters are eaten so the
        /// bracket stays for the next token; "sum(x)" eats "sum". On no match AtePortion is empty.
        /// </summary>
        public EatResult TryEat(String SQLDinner)
        {
            EatResult result = new EatResult();

            result.Eater = this;
            result.AteSomething = false;
            result.AtePortion = "";

            if (SQLDinner.Length >= 4 && String.Compare(SQLDinner.Substring(0, 4), "SUM(", true)==0)
            {
                result.AteSomething = true;

                result.AtePortion = SQLDinner.Substring(0, 3);
            }

            this.AtePortion = result.AtePortion;
            this.AteResult = result;

            return result;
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

        /// <summary>
        /// Always the upper-case name, whatever case was eaten.
        /// </summary>
        public override string ToString()
        {
            return "SUM";
        }
    }
}
