/*
 * Token that accepts a DATEPART interval name such as year, qq, mi or ms. TryEat compares the
 * whole input text, in lower case, against a fixed set of names and abbreviations. On a match it
 * keeps the text with its original casing, and ToString later returns that text unchanged. Each
 * call overwrites AtePortion and AteResult with the latest outcome, and the token refuses aliases.
 */
using System;

using SQL_Planner;
using SQL_Planner.Interfaces;

namespace Evdavia.UNISQL.SQL_Token_Types.Functions
{
    public class DATEPART_DATEPARTARG : ISQLEater, IArgument, IOperand
    {
        public EatResult TryEat(string SQLDinner)
        {
            EatResult eatresult = new EatResult();
            eatresult.Eater = this;
            eatresult.AteSomething = false;
            eatresult.AtePortion = "";
            bool found = false;
            // Null is treated as empty, and the comparison covers the whole string, not a prefix.
            // "MM" matches and yields "MM", while "month)" or "year " with trailing text does not
            // match.
            switch ((SQLDinner ?? "").ToLowerInvariant())
            {
                // Every listed case only sets found. An unlisted value leaves it false, so the
                // result stays unsuccessful with an empty AtePortion.
                case "year":
                    found = true;
                    break;
                case "yyyy":
                    found = true;
                    break;
                case "yy":
                    found = true;
                    break;
                case "quarter":
                    found = true;
                    break;
                case "qq":
                    found = true;
                    break;
                case "q":
                    found = true;
                    break;
                case "month":
                    found = true;
                    break;
                case "mm":
                    found = true;
                    break;
                case "m":
                    found = true;
                    break;
                case "dayofyear":
                    found = true;
                    break;
                case "dy":
                    found = true;
                    break;
                case "y":
                    found = true;
                    break;
                case "day":
                    found = true;
                    break;
                case "dd":
                    found = true;
                    break;
                case "d":
                    found = true;
                    break;
                case "week":
                    found = true;
                    break;
                case "wk":
                    found = true;
                    break;
                case "ww":
                    found = true;
                    break;
                case "weekday":
                    found = true;
                    break;
                case "dw":
                    found = true;
                    break;
                case "hour":
                    found = true;
                    break;
                case "hh":
                    found = true;
                    break;
                case "minute":
                    found = true;
                    break;
                case "mi":
                    found = true;
                    break;
                case "n":
                    found = true;
                    break;
                case "second":
                    found = true;
                    break;
                case "ss":
                    found = true;
                    break;
                case "s":
                    found = true;
                    break;
                case "millisecond":
                    found = true;
                    break;
                case "ms":
                    found = true;
                    break;

            }
            if (found)
            {
                eatresult.AteSomething = true;
                eatresult.AtePortion = SQLDinner;
            }
            // Storing the outcome on the instance lets ToString return the eaten text. After a
            // failed eat it returns an empty string, and before any TryEat it returns null.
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
            return AtePortion;
        }

        #region ISQLEater Members


        public string Alias
        {
            // Both accessors throw, so any code that reads or assigns Alias on this token fails
            // with an exception naming the class.
            get { throw new Exception("Alias not allowed on " + this.GetType().Name); }
            set { throw new Exception("Alias not allowed on " + this.GetType().Name); }
        }

        #endregion
    }
}
