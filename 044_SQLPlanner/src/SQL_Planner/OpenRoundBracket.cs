/*
 * Recognises a single "(" at the start of the SQL text and eats exactly that one character,
 * recording the result on the instance.
 */
using SQL_Planner.Interfaces;


namespace SQL_Planner
{
    class OpenRoundBracket : ISQLEater
    {
        #region ISQLEater Members

        public EatResult TryEat(string SQLDinner)
        {
            EatResult ER = new EatResult();
            ER.Eater = this;
            ER.AteSomething = false;
            ER.AtePortion = "";

            // Indexing [0] needs non-empty input; an empty string throws IndexOutOfRangeException.
            if (SQLDinner[0].ToString() == "(")
            {
                ER.AteSomething = true;
                ER.AtePortion = SQLDinner.Substring(0, 1);
            }

            this.AtePortion = ER.AtePortion;
            this.AteResult = ER;

            return ER;
        }

        public EatResult AteResult { get; set; }

        public string AtePortion { get; set; }

        #endregion

        public override string ToString()
        {
            return "(";
        }
    }
}
