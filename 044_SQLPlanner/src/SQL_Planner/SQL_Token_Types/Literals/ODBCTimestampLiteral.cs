/*
 * Recognises an ODBC timestamp escape such as {ts '...'} at the start of SQL text and keeps the
 * eaten text verbatim as a literal operand and value token.
 */
using Evdavia.UNISQL.SQL_Token_Types.Operators;
using SQL_Planner.Interfaces;
using Evdavia;

namespace SQL_Planner.SQL_Token_Types.Literals
{
    internal class ODBCTimestampLiteral : ISQLEater, IArgument, IOperand, IValue
    {
        #region ISQLEater Members

        /// <summary>
        /// Eats from the opening brace through the first "}" after it, or to the end of the input
        /// if none follows; e.g. "{ts 'x'} AND y" eats "{ts 'x'}", eight characters.
        /// </summary>
        public EatResult TryEat(string SQLDinner)
        {
            EatResult result = new EatResult();

            result.Eater = this;
            result.AteSomething = false;
            result.AtePortion = "";

            bool isTsLiteral = false;

            // The prefix comparison is case-sensitive, so "{TS " is not recognised.
            if (SQLDinner.Length >= 4 && SQLDinner.Substring(0, 4) == "{ts ") ///must be 4 because of whitespace, 
                                                                              ///that the other deliminated tokens check for
            {
                isTsLiteral = true;
            }

            int witness = 0;

            while (isTsLiteral)
            {

                // Index 0 is the opening brace itself, so the search for "}" starts at index 1.
                if (witness > 0)
                {
                    if (SQLDinner[witness].ToString() == "}")
                    {
                        isTsLiteral = false;
                    }
                }
                result.AteSomething = true;
                // AtePortion is extended after the "}" check, so the closing brace is included
                // before the loop ends.
                result.AtePortion = SQLDinner.Substring(0, witness + 1);

                witness++;

                if (witness >= SQLDinner.Length)
                {
                    isTsLiteral = false;
                    break;
                }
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

        #endregion

        /// <summary>
        /// Renders the literal exactly as eaten, so it is empty until TryEat matches.
        /// </summary>
        public override string ToString()
        {
            return this.AtePortion;
        }

        public string Alias
        {
            get;
            set;
        }
    }
}
