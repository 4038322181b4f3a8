/*
 * Reads a double-quoted string token from the start of the text, letting a configurable escape
 * sequence appear inside without ending the string.
 */
using System;

using SQL_Planner.Interfaces;

namespace SQL_Planner.SQL_Token_Types.Literals
{
    class DoubleQuoteStringLiteral:ISQLEater
    {
        private string mstrDoubleQuoteEscapeSequence;

        public DoubleQuoteStringLiteral(string doubleQuoteEscapeSequence)
        {
            mstrDoubleQuoteEscapeSequence = doubleQuoteEscapeSequence;
        }

        #region ISQLEater Members

        /// <summary>
        /// Input must be non-empty, since SQLDinner[0] is read unconditionally. Text that does not
        /// start with a double quote eats nothing, and an unclosed string eats the rest of the
        /// input.
        /// </summary>
        public EatResult TryEat(string SQLDinner)
        {
            EatResult eatResult = new EatResult();

            string stSQLCache = SQLDinner;

            eatResult.Eater = this;
            eatResult.AteSomething = false;
            eatResult.AtePortion = "";

            bool searching = false;
            int i;
            
            {
                char cChar = SQLDinner[0];

                if (cChar.ToString() == @"""")
                {
                    searching = true;
                }
            }

            i = 0;

            while (searching)
            {
                if (i > 0)
                {
                    // stSQLCache always holds the text from index i on, so this asks whether the
                    // escape sequence starts here. Jumping to its last character keeps its quotes
                    // from closing the string.
                    if (mstrDoubleQuoteEscapeSequence.Length > 0 && stSQLCache.IndexOf(mstrDoubleQuoteEscapeSequence) == 0)
                    {
                        i += mstrDoubleQuoteEscapeSequence.Length - 1;
                    }
                    else if (SQLDinner[i].ToString() == "\"")
                    {
                        searching = false;
                    }
                }


                eatResult.AteSomething = true;
                // With the escape "" and input "a""b" x, index 2 jumps to 3 and the quote at index
                // 5 ends the loop, so AtePortion is "a""b".
                eatResult.AtePortion = SQLDinner.Substring(0, i + 1);

                stSQLCache = SQLDinner.Substring(i + 1);

                i += 1;

                if (i >= SQLDinner.Length)
                {
                    // There is no further char
                    searching = false;
                    break;
                }
            }

            AtePortion = eatResult.AtePortion;
            AteResult = eatResult;

            return eatResult;

        }

        public EatResult AteResult { get; set; }

        public string AtePortion { get; set; }

        #endregion
    }
}
