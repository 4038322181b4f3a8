/*
 * Eats one leading comma from SQL text, and each call replaces AtePortion and AteResult. The star
 * eater also uses a fresh instance of it to look ahead.
 */
using SQL_Planner.Interfaces;

namespace SQL_Planner
{
    class Comma : ISQLEater
    {
        public EatResult TryEat(string SQLDinner)
        {
            EatResult rv = new EatResult();
            rv.Eater = this;
            rv.AteSomething = false;
            rv.AtePortion = "";
            // The first character is read unguarded, so the input must be non-empty. Any other
            // first character gives a failed result with an empty portion.
            if (SQLDinner[0].ToString()==",")
            {
                rv.AteSomething = true;
                rv.AtePortion = SQLDinner.Substring(0,1);
            }
            AtePortion = rv.AtePortion;
            AteResult = rv;
            return rv;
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

        public override string ToString()
        {
            return ",";
        }
    }
}
