/*
 * Inner-join pattern that passes all of its matching, printing and field reporting to modJOIN,
 * supplying "INNER" as the join keyword. Its state lives in the IJOIN properties, which modJOIN
 * reads and fills. TryEatMixed returns this.Parts after the modJOIN call, so the join's output
 * reaches the caller through that list.
 */
using System;
using System.Collections.Generic;
using SQL_Planner.Interfaces;

namespace SQL_Planner.SQL_Patterns
{
    internal class INNERJOIN: IJOIN
    {        

        /// <summary>
        /// Only Parts and ConsumedParts start as empty lists; Table, JoinConditionContainer,
        /// JoinConditions and AtePortion stay null until something assigns them.
        /// </summary>
        public INNERJOIN()
        {
            this.ConsumedParts = new List<object>();
            this.Parts = new List<object>();
        }

        #region IJOIN Members

        public DatabasePatterns.TABLESPECIFIER Table { get; set; }

        public CONDITIONCONTAINER JoinConditionContainer { get; set; }

        public List<CONDITION> JoinConditions { get; set; }

        public List<object> Parts { get; set; }

        public List<object> ConsumedParts { get; set; }

        #endregion

        #region ISQLPatternEater Members

        public List<ISQLEater> AtePortion  { get; set; }
        

        public PatternEatResult TryEat(List<ISQLEater> sqlParts)
        {
            return modJOIN.TryEat(this, "INNER", sqlParts);
        }

        public override string ToString()
        {
            // A null renamer is passed here; the overload below passes through whatever renamer it
            // is given.
            return this.ToString(null);
        }

        public string  ToString(Utilities.Renamer renamer)
        {
            return modJOIN.ToString(this, renamer);
        }

        public List<object> TryEatMixed(List<object> tokensOrPatterns, object leftNeighbour, int itsp)
        {
            modJOIN.TryGetJoin(this, "INNER",  tokensOrPatterns, leftNeighbour, itsp);
            return this.Parts;
        }

        /// <summary>
        /// This is implemented explicitly, so it can only be reached through an ISQLPatternEater
        /// reference; reading it asks modJOIN each time, and setting it always throws.
        /// </summary>
        List<DatabasePatterns.TABLEFIELDSPECIFIER> ISQLPatternEater.FieldsInvolved
        {
            get
            {
                return modJOIN.FieldsInvolved(this);
            }
            set
            {
                throw new NotSupportedException();
            }
        }

        #endregion

    }
}
