/*
 * Tokenizer entry for the SUBSTRING function name: TryEat matches SUBSTRING( at the start of the
 * text, ignoring case, but eats only the nine letters.
 */
using SQL_Planner.Interfaces;
using SQL_Planner;

namespace Evdavia.UNISQL.SQL_Token_Types.Functions
{
    public class SUBSTRING:ISQLEater
        ,IFunction3Arg
    {

        #region ISQLEater Members

        public EatResult TryEat(string SQLDinner)
        {
            EatResult eatResult = new EatResult();

            eatResult.Eater = this;
            eatResult.AteSomething = false;
            eatResult.AtePortion = "";//eat portion must always be init or if not found must be the empty string

            // The bracket must follow the name but is not part of AtePortion: substring(x,1,2)
            // gives substring, keeping the input's casing.
            if (SQLDinner.Length >= 10 &&
                string.Compare(SQLDinner.Substring(0, 10), "SUBSTRING(", true) == 0)
            {
                eatResult.AteSomething = true;
                eatResult.AtePortion = SQLDinner.Substring(0, 9);
            }

            // Stores the outcome on the instance as well; a failed try leaves AtePortion empty.
            AtePortion = eatResult.AtePortion;
            AteResult = eatResult;

            return eatResult;

        }

        public EatResult AteResult { get; set; }

        public string AtePortion { get; set; }

        #endregion

        #region IFunction Members

        #endregion

        public override string ToString()
        {
            return "SUBSTRING";
        }
    }
}
