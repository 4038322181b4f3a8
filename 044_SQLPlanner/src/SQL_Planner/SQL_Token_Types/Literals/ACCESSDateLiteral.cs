/*
 * Token for a date written between # signs. TryEat takes everything from an opening # up to and
 * including the next #, or to the end of the text if none follows. ToString returns that text as
 * it is under the Access context and otherwise converts it to an ODBC timestamp escape.
 */
using System;
using System.Globalization;
using SQL_Planner.Interfaces;
using Evdavia.UNISQL;

namespace SQL_Planner.SQL_Token_Types.Literals
{
    internal class ACCESSDateLiteral : ISQLEater, IArgument, IOperand, IValue
    {

        public EatResult TryEat(string SQLDinner)
        {
            EatResult eatresult = new EatResult();
            eatresult.Eater = this;
            eatresult.AteSomething = false;
            eatresult.AtePortion = "";


            bool keepEating = false;
            int i;

            // SQLDinner must be non-empty. For example, "#x# AND" eats "#x#", and "#x" without a
            // closing # eats "#x".
            char c = SQLDinner[0];
            if (c.ToString() == "#")
            {
                keepEating = true;
            }

            i = 0;
            while (keepEating)
            {
                //on first pass ignore
                if (i > 0)
                {
                    // The opening # at index 0 is skipped so it cannot end the literal.
                    if (SQLDinner[i].ToString() == "#")
                    {
                        keepEating = false;
                    }
                }
                eatresult.AteSomething = true;
                eatresult.AtePortion = SQLDinner.Substring(0, i + 1);
                i++;
                if (i >= SQLDinner.Length)
                {
                    keepEating = false;
                    break;
                }
            }

            this.AtePortion = eatresult.AtePortion;
            this.AteResult = eatresult;
            return eatresult;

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
            if (Utilities.CurrentSQLExecutionContext == Utilities.SQLExecutionContext.Access)
            {
                return AtePortion;
            }
            // All # signs are removed and the rest is parsed with the invariant culture. Text that
            // does not parse makes DateTime.Parse throw FormatException.
            string sAtePortionWithoutHashes = AtePortion.Replace("#", "");
            string sDateTimeISOFormat = DateTime.Parse(sAtePortionWithoutHashes, CultureInfo.InvariantCulture).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
            return "{ts '" + sDateTimeISOFormat + "'}";
        }
        public string Alias
        {
            get { throw new Exception("Alias not allowed on " + this.GetType().Name); }
            set { throw new Exception("Alias not allowed on " + this.GetType().Name); }
        }
    }
}
