/*
 * Token type whose TryEat always throws, so it never matches SQL text directly; AtePortion and
 * AteResult are plain settable properties.
 */
using System;
using SQL_Planner.Interfaces;
using Evdavia.UNISQL;

namespace SQL_Planner
{
    internal class FULLOUTER : ISQLEater
    {

        public string AtePortion
        {
            get;
            set;
        }

        public EatResult AteResult
        {
            get;
            set;
        }

        public EatResult TryEat(string SQLDinner)
        {
            throw new Exception("I cannot eat any SQL dinner directly");
        }

    }
}
