using SQL_Planner.Interfaces; //we want to be an ISQLEater

namespace SQL_Planner.SQL_Token_Types.Unknown
{
    class UNKNOWNChar : ISQLEater
    {
        #region ISQLEater Members

        public EatResult TryEat(string SQLDinner)
        {
            EatResult eatResult = new EatResult();

            // presume this char is not of the known SQL kind
            // let´s make assumptions

            eatResult.Eater = this;
            eatResult.AteSomething = true;

            eatResult.AteSomething = true;
            eatResult.AtePortion = SQLDinner.Substring(0, 1);

            AtePortion = eatResult.AtePortion;
            AteResult = eatResult;

            return eatResult;

        }

        public EatResult AteResult { get; set; }

        public string AtePortion { get; set; }

        #endregion
    }
}
