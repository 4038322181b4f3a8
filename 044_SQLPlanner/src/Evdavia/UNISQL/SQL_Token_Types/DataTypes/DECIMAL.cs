/*
 * Recognises the DECIMAL type keyword at the start of SQL text and prints the type back out with
 * an optional size and precision. Every TryEat call, match or not, stores its outcome in
 * AtePortion and AteResult, so the instance only holds the latest attempt.
 */
using SQL_Planner.Interfaces;
using Evdavia.UNISQL.Interfaces;

namespace Evdavia.UNISQL.SQL_Token_Types.DataTypes
{
    public class DECIMAL : ISQLEater, Evdavia.UNISQL.Interfaces.IDataType_2Dimension, IDataType
    {
        public int Size { get; set; }
        public int Precision { get; set; }
        public bool HasSize { get; set; }
        public SQL_Planner.EatResult TryEat(string SQLDinner)
        {
            SQL_Planner.EatResult rv = new SQL_Planner.EatResult();
            rv.Eater = this;
            rv.AteSomething = false;
            rv.AtePortion = "";
            // Seven is the keyword length. The guard keeps Substring(0, 7) in range, and only
            // those seven letters are eaten, so a following bracket or space stays in the input.
            if (SQLDinner.Length >= 7)
            {
                if (SQL_Planner.Utilities.IsBeginMatchAndFollowedByWhiteSpaceOrRoundBracketOrComma("DECIMAL", SQLDinner))
                {
                    rv.AteSomething = true;
                    rv.AtePortion = SQLDinner.Substring(0, 7);
                }
            }
            AtePortion = rv.AtePortion;
            AteResult = rv;
            return rv;
        }


        public SQL_Planner.EatResult AteResult
        {
            get;
            set;
        }

        public string AtePortion
        {
            get;
            set;
        }

        /// <summary>
        /// Prints NUMERIC, not DECIMAL. With HasSize true, Size 10 and Precision 2 the result is
        /// "NUMERIC (10,2)"; with HasSize false it is just "NUMERIC".
        /// </summary>
        public override string ToString()
        {
            return "NUMERIC" + (this.HasSize ? string.Format(" ({0},{1})", this.Size.ToString(), this.Precision.ToString()) : "");
        }
    }
}
