/*
 * Recognises the SELECT keyword through the shared whole-word helper. That helper also rejects the
 * match when the previously eaten token is anything but whitespace, and when SELECT runs straight
 * into other text. On success exactly six characters are consumed, whatever their case.
 */
using SQL_Planner.Interfaces;

namespace SQL_Planner
{
    class SELECT : ISQLEater, IKeyword
    {
        #region ISQLEater Members

        public EatResult TryEat(string SQLDinner)
        {
            EatResult ret = new EatResult();
            ret.Eater = this;
            ret.AteSomething = false;
            ret.AtePortion = "";

            if (Utilities.IsBeginMatchAndFollowedByWhiteSpace("SELECT", SQLDinner))
            {
                ret.AteSomething = true;
                ret.AtePortion = SQLDinner.Substring(0, 6);
            }



            this.AtePortion = ret.AtePortion;
            this.AteResult = ret;
            return ret;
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

        #endregion
    }
}
