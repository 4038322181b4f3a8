/*
 * Token eater for the WHERE keyword in raw SQL text.
 */
using SQL_Planner.Interfaces;

namespace SQL_Planner
{
    class WHERE : ISQLEater, IKeyword
    {
        public EatResult TryEat(string SQLDinner)
        {
            EatResult er = new EatResult();

            er.Eater = this;
            er.AteSomething = false;
            er.AtePortion = "";

            // Utilities decides the match and the boundary. On success the five keyword characters
            // are taken in the input's casing, and the rest is left for later tokens.
            if (Utilities.IsBeginMatchAndFollowedByWhiteSpace("WHERE", SQLDinner))
            {
                er.AteSomething = true;
                er.AtePortion = SQLDinner.Substring(0, 5);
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
