/*
 * LEFT join pattern whose logic lives in modJOIN. Each method hands this instance and the join
 * kind LEFT to a modJOIN routine. The properties here, such as Table, the LHS and RHS field
 * specifiers and the join conditions, are the state passed along with the instance.
 */
using System;
using System.Collections.Generic;

using SQL_Planner;
using SQL_Planner.Interfaces;

namespace SQL_Planner.SQL_Patterns
{
    class LEFTJOIN:IJOIN
        ,ISQLPatternEater
    {
        #region ISQLPatternEater Members
        /// <summary>
        /// Parts and ConsumedParts start as empty lists, so TryEatMixed returns a list unless
        /// something sets Parts to null.
        /// </summary>
        public LEFTJOIN()
        {
            ConsumedParts = new List<object>();
            Parts = new List<object>();
        }

        public DatabasePatterns.TABLESPECIFIER Table { get; set; }

        public DatabasePatterns.TABLEFIELDSPECIFIER LHS { get; set; }

        public DatabasePatterns.TABLEFIELDSPECIFIER RHS { get; set; }

        public CONDITIONCONTAINER JoinConditionContainer { get; set; }

        public List<CONDITION> JoinConditions { get; set; }

        public List<object> Parts { get; set; }

        public List<object> ConsumedParts { get; set; }

        public List<ISQLEater> AtePortion { get; set; }

        public PatternEatResult TryEat(List<ISQLEater> sqlParts)
        {
            return modJOIN.TryEat(this, "LEFT", sqlParts);
        }
        #endregion
        public override string ToString()
        {
            return ToString(null);
        }
        public string ToString(Utilities.Renamer renamer)
        {
            return modJOIN.ToString(this, renamer);
        }
        public List<object> TryEatMixed(List<object> tokensOrPatterns, object leftNeighbour, int itsp)
        {
            // The result is Parts as it stands after TryGetJoin has run on this instance.
            modJOIN.TryGetJoin(this, "LEFT", tokensOrPatterns, leftNeighbour, itsp);

            return this.Parts;
        }
        /// <summary>
        /// Explicit interface member, reachable only through an ISQLPatternEater reference; its
        /// setter throws.
        /// </summary>
        List<DatabasePatterns.TABLEFIELDSPECIFIER> ISQLPatternEater.FieldsInvolved { get { return modJOIN.FieldsInvolved(this); } set { throw new NotImplementedException(); } }
    }
}
