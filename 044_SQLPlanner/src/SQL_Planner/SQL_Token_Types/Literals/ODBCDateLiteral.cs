/*
 * Eats an ODBC date escape from the start of SQL text: text that begins with "{d " and runs
 * through the first closing brace. The eaten text is also what ToString prints.
 */
using SQL_Planner.Interfaces;

namespace SQL_Planner.SQL_Token_Types.Literals
{
    class ODBCDateLiteral : ISQLEater, IArgument, IOperand, IValue
    {
        public EatResult TryEat(string SQLDinner)
        {
            EatResult rv = new EatResult();
            rv.Eater = this;

            rv.AteSomething = false;
            rv.AtePortion = "";
            
            bool pass = false;
            // The opening must be exactly "{d ", lower-case d and trailing space included, so "{D
            // " does not match.
            if (SQLDinner.Length >= 3)
            {
                if (SQLDinner.Substring(0, 3) == "{d ")
                {
                    pass = true;
                }
            }

            int count = 0;

            // Each pass extends the portion by one character. The closing brace is included
            // because the portion is set after the test, so "{d 'x'} AND" gives "{d 'x'}". Without
            // a closing brace the whole rest of the input is eaten.
            while (pass)
            {
                if (count >0)
                {
                    if (SQLDinner[count].ToString() == "}")
                    {
                         pass = false;
                    }
                }
                rv.AteSomething = true;
                rv.AtePortion = SQLDinner.Substring(0, count + 1);

                count++;



                // Stops at the end of the input so no index beyond it is read.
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

        public override string ToString()
        {
            return this.AtePortion;
        }
        public string Alias { get; set; }
    }
}
