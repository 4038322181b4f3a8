/*
 * Token for a single-quoted string literal whose embedded quotes are written with an escape
 * sequence given to the constructor. TryEat returns the text from the opening quote through the
 * closing quote, passing over escape sequences, and ToString returns it unchanged.
 */
using System;
using SQL_Planner.Interfaces;

namespace SQL_Planner.SQL_Token_Types.Literals
{
    public class SingleQuoteStringLiteral : ISQLEater, IArgument, IOperand, IValue
    {
        private string mstrSingleQuoteEscapeSequence;
        public SingleQuoteStringLiteral(string singleQuoteEscapeSequence)
        {
            mstrSingleQuoteEscapeSequence = singleQuoteEscapeSequence;
        }

        public EatResult TryEat(string SQLDinner)
        {
            string sBalance = SQLDinner;
            EatResult eatresult = new EatResult();
            eatresult.Eater = this;
            eatresult.AteSomething = false;
            eatresult.AtePortion = "";

            bool keepEating = false;
            int i;


            char c = SQLDinner[0];
            if (c.ToString() == "\'")
            {
                keepEating = true;
            }

            i = 0;
            while (keepEating)
            {
                //on first pass ignore
                if (i > 0)
                {
                    // sBalance holds the text from index i onward. With escape '' and input 'a''b'
                    // x, the escape is found at i=2 and i moves to 3. The loop then resumes at 4
                    // and stops at the quote at 5, eating 'a''b'.
                    if (sBalance.IndexOf(mstrSingleQuoteEscapeSequence) == 0)
                    {
                        //if the anything within the singleq escape sequence other than ' is changed this code will need to go;
                        i = i + mstrSingleQuoteEscapeSequence.Length - 1;
                    }
                    else if (SQLDinner[i].ToString() == "\'")
                    {
                        keepEating = false;
                    }
                }

                eatresult.AteSomething = true;
                eatresult.AtePortion = SQLDinner.Substring(0, i + 1);

                sBalance = SQLDinner.Substring((i + 1));

                i++;
                // Without a closing quote, the literal runs to the end of the text.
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
            return AtePortion;
        }

        
        /// <summary>
        /// Unlike ACCESSDateLiteral, this token lets Alias be read and assigned as an ordinary
        /// property.
        /// </summary>
        public string Alias
        {
            get;
            set;
        }
    }
}
