/*
 * Token eater for the END keyword; it accepts END only at a word boundary and only after
 * whitespace was the last thing eaten.
 */
using Evdavia.UNISQL.SQL_Patterns.SELECTPatterns;
using SQL_Planner.Interfaces;
using System;

namespace SQL_Planner.SQL_Token_Types.Keywords
{
    class END : ISQLEater, IKeyword
    {
        /// <summary>
        /// Upper-cases the input before looking for matchString at position 0, so case is ignored
        /// as long as matchString is upper case. When text follows the keyword, the whitespace,
        /// comma or close-bracket eater must accept it. END at the very end of the input matches
        /// without that test.
        /// </summary>
        bool IsENDMatch(string matchString, string wholeString)
        {
            bool ENDMatch = true;
            string whole = wholeString;
            if (whole.ToUpper().IndexOf(matchString) == 0)
            {
                whole = whole.Substring(matchString.Length);
                //END followed by whitespace, comma or ) allows END to match.
                //e.g.: END ) as GBP should match END. but not ENDD )
                if (whole != "")
                {
                    WhiteSpace ws = new WhiteSpace();
                    EatResult resultWS = ws.TryEat(whole);
                    Comma comma = new Comma();
                    EatResult resultComma = comma.TryEat(whole);
                    CloseRoundBracket cb = new CloseRoundBracket();
                    EatResult resultCB = cb.TryEat(whole);

                    if (!(resultWS.AteSomething || resultComma.AteSomething || resultCB.AteSomething))
                        ENDMatch = false;
                }
            }
            else
                ENDMatch = false;

            // When Utilities has recorded a last eaten token, it must be a WhiteSpace, so END
            // glued to the previous token is refused. With nothing recorded the check is skipped.
            if (Utilities.LastEaten != null)
                ENDMatch = ENDMatch && Utilities.LastEaten.GetType() == typeof(WhiteSpace);

            return ENDMatch;
        }

        public EatResult TryEat(string SQLDinner)
        {
            EatResult er = new EatResult();

            er.Eater = this;
            er.AteSomething = false;
            er.AtePortion = "";

            if (IsENDMatch("END", SQLDinner))
            {
                er.AteSomething = true;
                // Three characters are taken, in the input's own casing.
                er.AtePortion = SQLDinner.Substring(0, 3);
            }

            this.AtePortion = er.AtePortion;
            this.AteResult = er;
            return er;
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
    }
}
