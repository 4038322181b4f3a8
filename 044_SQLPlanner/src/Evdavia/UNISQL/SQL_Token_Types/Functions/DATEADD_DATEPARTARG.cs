/*
 * Recognises a date-part argument by comparing the whole input string, lower-cased, with a fixed
 * set of full names and abbreviations such as "month", "mm" and "m". Unlike the function eaters,
 * it does not test a prefix. The entire string must equal one of the words, so "month " with a
 * trailing space or "months" is rejected. On a match the whole input is consumed unchanged and
 * kept in AtePortion, which is also what ToString renders. The instance therefore reproduces the
 * caller's spelling and case rather than a canonical form. A null input is treated as empty and
 * simply fails to match.
 */
using SQL_Planner;
using SQL_Planner.Interfaces;
using SQL_Planner.SQL_Patterns;

namespace Evdavia.UNISQL.SQL_Token_Types.Functions
{
    public class DATEADD_DATEPARTARG : ISQLEater, IArgument, IOperand
    {
        #region ISQLEater Members

        public EatResult TryEat(string SQLDinner)
        {
            EatResult ret = new EatResult();
            ret.Eater = this;
            ret.AteSomething = false;
            ret.AtePortion = "";

            bool dtfound = false;

            // Null becomes "" so the switch sees no match instead of throwing; lower-casing makes
            // "YYYY", "Yyyy" and "yyyy" all hit the same case.
            switch ((SQLDinner ?? "").ToLowerInvariant())
            {
                case "year":
                    dtfound = true;
                break;

                case "yyyy":
                    dtfound = true;
                break;

                case "yy":
                    dtfound = true;
                break;

                case "quarter":
                    dtfound = true;
                break;

                case "qq":
                    dtfound = true;
                break;

                case "q":
                    dtfound = true;
                break;

                case "month":
                    dtfound = true;
                break;

                case "mm":
                    dtfound = true;
                break;

                case "m":
                    dtfound = true;
                break;

                case "dayofyear":
                    dtfound = true;
                break;

                case "dy":
                    dtfound = true;
                break;

                case "y":
                    dtfound = true;
                break;

                case "day":
                    dtfound = true;
                break;

                case "dd":
                    dtfound = true;
                break;

                case "d":
                    dtfound = true;
                break;

                case "week":
                    dtfound = true;
                break;

                case "wk":
                    dtfound = true;
                break;

                case "ww":
                    dtfound = true;
                break;

                case "hour":
                    dtfound = true;
                break;

                case "hh":
                    dtfound = true;
                break;

                case "minute":
                    dtfound = true;
                break;

                case "mi":
                    dtfound = true;
                break;

                case "n":
                    dtfound = true;
                break;

                case "second":
                    dtfound = true;
                break;

                case "ss":
                    dtfound = true;
                break;

                case "s":
                    dtfound = true;
                break;

                case "millisecond":
                    dtfound = true;
                break;

                case "ms":
                    dtfound = true;
                break;


            }
            // Every listed case only sets the flag, so the list of labels alone decides which
            // words are accepted; adding a date part means adding a case here.
            if (dtfound)
            {
                ret.AteSomething = true;
                // The original text, not the lower-cased copy, is kept, so an input of "DD" is
                // later rendered as "DD".
                ret.AtePortion = SQLDinner;
            }

            this.AtePortion = ret.AtePortion;
            this.AteResult = ret;
            return ret;
        }

        /// <summary>
        /// Holds the last result of TryEat; before any call it is null.
        /// </summary>
        public EatResult AteResult
        {
            get;
            set;
        }

        /// <summary>
        /// Empty after a failed TryEat and null before the first call, so ToString returns those
        /// same values in those states.
        /// </summary>
        public string AtePortion
        {
            get;
            set;
        }

        public override string ToString()
        {
            return this.AtePortion;
        }

        #endregion


        public string Alias
        { get; set; }
    }
}
