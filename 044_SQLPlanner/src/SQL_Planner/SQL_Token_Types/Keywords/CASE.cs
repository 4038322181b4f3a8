/*
 * Recognises the CASE keyword at the start of SQL text, ignoring case. It matches only when the
 * keyword stands as a whole word and follows whitespace, a comma or an open round bracket.
 */
using System;
using SQL_Planner.Interfaces;

namespace SQL_Planner.SQL_Token_Types.Keywords
{
	/// <summary>
	/// Handles CASE statement
	/// </summary>
	internal class CASE : ISQLEater, IKeyword
	{
        /// <summary>
        /// matchString must be upper case, because only wholeString is upper-cased. Text after the
        /// keyword must begin with whitespace as judged by WhiteSpace.TryEat, so "case when"
        /// matches, "CASEY" does not, and "CASE" alone matches. When Utilities.LastEaten is set,
        /// the previous token must also be whitespace, a comma or (.
        /// </summary>
        private bool IsCASEMatch(string matchString, string wholeString)
        {
            bool result = true;
            string balance = wholeString;
            if (balance.ToUpper().IndexOf(matchString) == 0)
            {
                balance = balance.Substring(matchString.Length);
                if (balance != "")
                {
                    WhiteSpace ws = new WhiteSpace();
                    EatResult er = ws.TryEat(balance);
                    if (!er.AteSomething)
                    {
                        result = false;
                    }
                }
            }
            else
            {
                result = false;
            }
            if (Utilities.LastEaten != null)
            {
                result = result && (Utilities.LastEaten.GetType() == typeof(WhiteSpace) || 
                    Utilities.LastEaten.GetType() == typeof(Comma)||
                    Utilities.LastEaten.GetType() == typeof(OpenRoundBracket));
            }

            return result;
        }
		//Look at the SQL text and determine if our is at the start
		public EatResult TryEat(string SQLDinner)
		{
			//SQLDinner parameter will give us all the text from the start of each class.



			EatResult eatresult = new EatResult();
			eatresult.Eater = this;
			eatresult.AteSomething = false;
			eatresult.AtePortion = "";

            if (IsCASEMatch("CASE", SQLDinner))
            {
                eatresult.AteSomething = true;
                // Returns the first four characters as written, keeping the input's casing.
                eatresult.AtePortion = SQLDinner.Substring(0, 4);
            }

            this.AtePortion = eatresult.AtePortion;
			this.AteResult = eatresult;
			return eatresult;
		}
        		
		#region ISQLEater Members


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
    }
}
