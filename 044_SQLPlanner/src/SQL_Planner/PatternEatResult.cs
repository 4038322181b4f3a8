/*
 * Carries one pattern match over a token list: the eater, the tokens before matching, the tokens
 * eaten and remaining, and whether anything matched.
 */
using System;
using System.Collections.Generic;
using SQL_Planner.Interfaces;


namespace SQL_Planner
{
    public class PatternEatResult
    {
        public ISQLPatternEater PatternEater { get; set; }
        public List<ISQLEater> OriginalBeforEat{get; set;}
        public List<ISQLEater> Remaining { get; set; }
        public List<ISQLEater> AtePortion { get; set; }
        public Boolean AteSomething { get; set; }
    }
}
