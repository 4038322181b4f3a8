/*
 * Token eater for one table name given at construction; it matches that name at the start of raw
 * SQL text.
 */
using SQL_Planner.Interfaces;
using System;

namespace SQL_Planner
{
    class Table : ISQLEater
    {
        string Name
        {
            get;
            set;
        }

        Field[] Fields
        {
            get;
            set;
        }

        public Table(string tableName)
        {
            this.Name = tableName;
        }

        public EatResult TryEat(string SQLDinner)
        {
            //test if the sqlDinner begins with the table name, case insensitive
            EatResult er = new EatResult();

            er.Eater = this;
            er.AteSomething = false;
            er.AtePortion = "";

            // A prefix test that ignores case; the characters after the name are not examined. The
            // eaten portion is cut from the input, so it keeps the input's casing: the name Orders
            // on orders o yields orders.
            if (SQLDinner.ToUpper().IndexOf(Name.ToUpper()) == 0)
            {
                er.AteSomething = true;
                er.AtePortion = SQLDinner.Substring(0, Name.Length);
            }

            this.AtePortion = er.AtePortion;
            this.AteResult  = er;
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
