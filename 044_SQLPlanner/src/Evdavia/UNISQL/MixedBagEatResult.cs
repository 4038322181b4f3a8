/*
 * Holds the outcome of matching against a mixed list: a match flag, the matched parts, and the
 * token eaters split into consumed and remaining.
 */
using SQL_Planner;
using SQL_Planner.Interfaces;
using System.Collections.Generic;
using Evdavia.UNISQL.Interfaces;

namespace Evdavia.UNISQL
{
    public class MixedBagEatResult
    {
        public bool IsMatch { get; set; }
        public List<object> MatchParts { get; set; }
        public List<ISQLEater> Consumed { get; set; }
        public List<ISQLEater> Remaining { get; set; }

        /// <summary>
        /// All three lists start empty rather than null, and IsMatch starts false.
        /// </summary>
        public MixedBagEatResult()
            : base()
        {
            Consumed = new List<ISQLEater>();
            Remaining = new List<ISQLEater>();
            MatchParts = new List<object>();
        }
    }
}
