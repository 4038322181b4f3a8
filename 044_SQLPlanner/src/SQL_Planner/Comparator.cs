/*
 * Eats one comparison operator from the start of SQL text. It builds upper-cased one-, two- and
 * four-character prefixes and tests each candidate in list order against them. The first candidate
 * equal to any prefix wins, and that many characters are eaten in their original casing.
 */
using System.Collections.Generic;
using SQL_Planner.Interfaces;
using SQL_Planner;

namespace SQL_Planner
{
    /// <summary>
    /// Represents a comparator (=,<>,>=,<=,>,<,LIKE,IN)
    /// </summary>
    public class Comparator : ISQLEater
    {
        public EatResult TryEat(string SQLDinner)
        {
            // Two-character operators come before "<", ">" and "=", so "<=5" matches "<=" through
            // the second prefix and eats two characters instead of stopping at "<".
            List<string> comparatorsToLookFor = new List<string>();
            comparatorsToLookFor.Add("<=");
            comparatorsToLookFor.Add(">=");
            comparatorsToLookFor.Add("<>");
            comparatorsToLookFor.Add("<");
            comparatorsToLookFor.Add(">");
            comparatorsToLookFor.Add("=");
            comparatorsToLookFor.Add("IN");
            comparatorsToLookFor.Add("LIKE");

            EatResult result = new EatResult();
            result.Eater = this;
            result.AteSomething = false;
            result.AtePortion = "";

            string first = "";
            string second = "";
            string third = "";

            if(SQLDinner.Length>0)
                first = SQLDinner[0].ToString().ToUpper();

            if (SQLDinner.Length > 1)
            {
                second = SQLDinner.Substring(0, 2).ToUpper();
                // IN counts only when followed by whitespace or "(" or when the text ends there,
                // so "INNER" clears the two-character prefix and nothing is eaten.
                if(second=="IN" && SQLDinner .Length>2)
                {
                    string str = SQLDinner.Substring(2, 1);
                    if (str != " " && str != "\r" && str != "\n" && str != "\t" && str != "(")
                        second = "";
                }
            }

            if (SQLDinner.Length > 3)
            {
                third = SQLDinner.Substring(0, 4).ToUpper();
                // LIKE likewise needs following whitespace or the end of the text; unlike IN, a
                // bracket right after it is not accepted.
                if(third =="LIKE" && SQLDinner.Length>4)
                {
                    string str = SQLDinner.Substring(4, 1);
                    if (str != " " && str != "\r" && str != "\n" && str != "\t")
                        third = "";
                }
            }


            foreach (string s in comparatorsToLookFor)
            {

                if (first == s || second == s || third == s)
                {
                    result.AteSomething = true;
                    result.AtePortion = SQLDinner.Substring(0, s.Length);
                    break;
                }

            }

            AtePortion = result.AtePortion;
            AteResult = result;
            return result;
        }


        public EatResult AteResult { get; set; }

        public string AtePortion { get; set; }

        public override string ToString()
        {
            // Gives the eaten text upper-cased, e.g. "like" becomes "LIKE".
            return AtePortion.ToUpper();
        }
    }
}
