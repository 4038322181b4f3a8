/*
 * Eats a square-bracketed name, such as "[Order Date]", from the start of SQL text through the
 * first "]". Each attempt overwrites AtePortion and AteResult, and there is no ToString override.
 */
using SQL_Planner.Interfaces;
using SQL_Planner;

namespace SQL_Planner.SQL_Token_Types.Literals
{
    class SquareBracketStringLiteral : ISQLEater
    {
        public EatResult TryEat(string SQLDinner)
        {
            EatResult rv = new EatResult();
            rv.Eater = this;
            rv.AteSomething = false;
            rv.AtePortion = "";
            
            bool pass = false;
            // Index 0 is read without a length check, so the input must be non-empty.
            if (SQLDinner[0].ToString() == "[")
            {
                pass = true;
            }

            int count = 0;

            // The portion grows by one character per pass, and the closing bracket is included
            // because the portion is updated after the test. "[a b] c" gives "[a b]", and with no
            // "]" the rest of the input is eaten.
            while (pass)
            {
                if (count >0)
                {
                    if (SQLDinner[count].ToString() == "]")
                    {
                         pass = false;
                    }
                }
                rv.AteSomething = true;
                rv.AtePortion = SQLDinner.Substring(0, count + 1);

                count++;



                if (count >= SQLDinner.Length)
                {
                    pass = false;
                    break;
                }
            }

            AtePortion = rv.AtePortion;
            AteResult = rv;
            return rv;
        }


        public EatResult AteResult { get; set; }

        public string AtePortion { get; set; }
    }
}
