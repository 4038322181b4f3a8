/*
 * Recognises the DATETIME data-type keyword at the head of the remaining SQL text and reports it
 * as an eaten token. TryEat builds a fresh EatResult and marks it eaten only when the text has at
 * least eight characters and the shared Utilities check accepts "DATETIME" at its start. That
 * result is stored on the instance as well as returned.
 */
using System;
using Evdavia.UNISQL.Interfaces;
using SQL_Planner;
using SQL_Planner.Interfaces;
namespace Evdavia.UNISQL.SQL_Token_Types.DataTypes
{
    /// <summary>
    /// DateTime
    /// </summary>
    public class DATETIME : ISQLEater, IDataType
    {
        /// <summary>
        /// Neither Size nor HasSize is read or set here; ToString always gives "DATETIME".
        /// </summary>
        public Int32 Size { get; set; }
        public Boolean HasSize { get; set; }

        /// <summary>
        /// Implements ISQLEater.TryEat();
        /// </summary>
        /// <param name="SQLDinner"></param>
        /// <returns></returns>
        public EatResult TryEat(string SQLDinner)
        {
            EatResult Result = new EatResult();
            Result.Eater = this;
            Result.AteSomething = false;
            Result.AtePortion = "";
            //test for valid eat condition
            if (SQLDinner.Length >= "DATETIME".Length
                && Utilities.IsBeginMatchAndFollowedByWhiteSpaceOrRoundBracketOrComma("DATETIME", SQLDinner)
                )
            {
                Result.AteSomething = true;
                // Taken from the input, not the constant, so the token keeps the caller's spelling
                // of the word.
                Result.AtePortion = SQLDinner.Substring(0, "DATETIME".Length);
            }
            //return to caller
            AtePortion = Result.AtePortion;
            // TokenScanner reads AteResult after a match to record where the token began, so it
            // must be set on every call.
            AteResult = Result;
            return Result;
        }
        /// <summary>
        /// Implements IsQL.AteResult
        /// </summary>
        public EatResult AteResult { get; set; }
        /// <summary>
        /// Implements ISQLEater.AtePortion
        /// </summary>
        public string AtePortion { get; set; }
        /// <summary>
        /// Overidden ToString
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            return "DATETIME";
        }
    }
}
