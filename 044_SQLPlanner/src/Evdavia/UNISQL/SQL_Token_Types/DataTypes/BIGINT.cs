/*
 * Tokenizer entry for the BIGINT data type keyword: TryEat checks the start of the remaining SQL
 * text and, on a match, takes exactly six characters.
 */
using SQL_Planner.Interfaces;
using SQL_Planner;

namespace Evdavia.UNISQL.SQL_Token_Types.DataTypes
{
    public class BIGINT:ISQLEater
        ,Interfaces.IDataType
    {
        public int Size { get; set; }

        public bool HasSize { get; set; }

        #region ISQLEater Members

        public EatResult TryEat(string SQLDinner)
        {
            EatResult eatResult = new EatResult();

            eatResult.Eater = this;
            eatResult.AteSomething = false;
            eatResult.AtePortion = "";//eat portion must always be init or if not found must be the empty string

            // The length guard keeps Substring(0, 6) in range; whatever must follow the word is
            // decided by the Utilities helper.
            if (SQLDinner.Length >= 6 &&
                Utilities.IsBeginMatchAndFollowedByWhiteSpaceOrRoundBracketOrComma("BIGINT", SQLDinner))
            {
                eatResult.AteSomething = true;
                eatResult.AtePortion = SQLDinner.Substring(0, 6);
            }

            // The last result is kept on the instance as well as returned, so AtePortion is empty
            // after a failed try.
            AtePortion = eatResult.AtePortion;
            AteResult = eatResult;

            return eatResult;

        }

        public EatResult AteResult { get; set; }

        public string AtePortion { get; set; }

        #endregion

        #region IDataType Members


        #endregion

        /// <summary>
        /// Returns the fixed keyword, not AtePortion.
        /// </summary>
        public override string ToString()
        {
            return "BIGINT";
        }
    }
}
