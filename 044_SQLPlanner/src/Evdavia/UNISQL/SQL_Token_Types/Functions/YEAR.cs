using System;
using SQL_Planner;
using SQL_Planner.Interfaces;
using SQL_Planner.SQL_Token_Types.SQLFunctions;

namespace Evdavia.UNISQL.SQL_Token_Types.Functions
{
    /// <summary>
    /// Handles YEAR statement
    /// </summary>
    public class YEAR : ISQLEater, IFunction1Arg
    {


        public EatResult TryEat(string SQLDinner)
        {
            //SQLDinner parameter will give us all the text from the start of each class.



            EatResult eatresult = new EatResult();
            eatresult.Eater = this;
            eatresult.AteSomething = false;
            eatresult.AtePortion = "";

            if (SQLDinner.Length >= 5)
                if (String.Compare(SQLDinner.Substring(0, 5), "YEAR(", true) == 0)
                {
                    //We dont know if this is a valid statement until we eat it.
                    //Therefore we set these two statements to be true and 
                    //set abit of text to be the found string
                    eatresult.AteSomething = true;
                    eatresult.AtePortion = SQLDinner.Substring(0, 4);

                }
            this.AtePortion = eatresult.AtePortion;
            this.AteResult = eatresult;
            return eatresult;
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
            return "DATEPART";
        }


    }
}
