/*
 * Recognises the NUMERIC data type keyword at the start of the remaining SQL text and renders it
 * back as text, with an optional size and precision pair.
 */
using SQL_Planner;
using Evdavia.UNISQL.Interfaces;
using SQL_Planner.Interfaces;

namespace Evdavia.UNISQL.SQL_Token_Types.DataTypes
{
    //must capture round brackets using OpenRoundBracket and CloseRoundBracket at the same time
    public class NUMERIC : ISQLEater, IDataType_2Dimension
    {
        #region IDataType_2Dimension Members

        public int Size
        {
            get;
            set;
        }

        public int Precision
        {
            get;
            set;
        }

        public bool HasSize
        {
            get;
            set;
        }

        /// <summary>
        /// Only the seven letters of the keyword are eaten, in the input's own casing. The length
        /// guard keeps Substring from throwing on shorter text. The result is also stored in
        /// AtePortion and AteResult.
        /// </summary>
        public EatResult TryEat(string SQLDinner)
        {
            EatResult res = new EatResult();
            res.Eater = this;
            res.AteSomething = false;
            res.AtePortion = "";

            if (SQLDinner.Length >= 7)
                if (Utilities.IsBeginMatchAndFollowedByWhiteSpaceOrRoundBracketOrComma("NUMERIC", SQLDinner))
                {
                    res.AteSomething = true;
                    res.AtePortion = SQLDinner.Substring(0, 7);
                }

            AtePortion = res.AtePortion;
            AteResult = res;
            return res;
        }

        #endregion

        #region ISQLEater Members

        public EatResult AteResult { get; set; }

        public string AtePortion { get; set; }
        #endregion

        public override string ToString()
        {
            // TryEat never sets HasSize, Size or Precision. With HasSize true, Size 10 and
            // Precision 2, this gives "NUMERIC (10,2)".
            return "NUMERIC" + (HasSize ? string.Format(" ({0},{1})", Size.ToString(), Precision.ToString()) : "");
        }
    }
}
