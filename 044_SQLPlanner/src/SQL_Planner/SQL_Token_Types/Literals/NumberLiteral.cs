/*
 * Eats a numeric literal, digits with an optional decimal part, from the start of SQL text.
 * Nothing is eaten when the previous token, read from the shared Utilities.LastEaten, was an
 * unknown word or unknown character. The eaten text is kept on the instance and is also what
 * ToString prints.
 */
using SQL_Planner.Interfaces;
using SQL_Planner.SQL_Token_Types.Unknown;

namespace SQL_Planner.SQL_Token_Types.Literals
{
    public class NumberLiteral : ISQLEater, IArgument, IOperand, IValue
    {
        public EatResult TryEat(string SQLDinner)
        {
            EatResult rv = new EatResult();
            rv.Eater = this;
            rv.AteSomething = false;
            rv.AtePortion = "";
            int x = 0;

            int count = 0;


            bool pass = true;

            // With UNKOWNWord or UNKNOWNChar as the last token, pass is false and input such as "2
            // " is left uneaten.
            if (Utilities.LastEaten != null)
            {
                if (Utilities.LastEaten.GetType() == typeof(UNKNOWNChar))
                {
                    pass = false;
                }
                if (Utilities.LastEaten.GetType() == typeof(UNKOWNWord))
                {
                    pass = false;
                }
            }

            // Index 0 is read unguarded, so empty input throws unless pass is already false. Each
            // digit extends the portion over everything scanned so far, while a dot is scanned but
            // never ends the portion by itself. So "1.5 " gives "1.5", "1. " gives "1", and "12,"
            // gives "12".
            while (pass && (int.TryParse(SQLDinner[count].ToString(), out x) || SQLDinner[count].ToString() == "."))
            {
                bool passpeg = false;
                if (SQLDinner[count].ToString() == ".")
                {
                    if (count + 1 > SQLDinner.Length)
                    {
                        if (int.TryParse(SQLDinner[count + 1].ToString(), out x))
                        {
                            passpeg = true;
                        }
                    }

                }
                else
                {
                    passpeg = true;
                }

                if (passpeg)
                {
                    rv.AteSomething = true;
                    rv.AtePortion = SQLDinner.Substring(0, count + 1);

                }
                count++;



                // Stops at the end of the input so the next index read stays in range.
                if (count >= SQLDinner.Length)
                {
                    break;
                }
            }

            AtePortion = rv.AtePortion;
            AteResult = rv;
            return rv;
        }


        public EatResult AteResult { get; set; }

        public string AtePortion { get; set; }

        /// <summary>
        /// Prints the eaten text as it is, such as "1.5". Before any TryEat it returns null.
        /// </summary>
        public override string ToString()
        {
            return this.AtePortion;
        }
        public string Alias { get; set; }
    }
}
