/*
 * FULL join pattern that hands all matching, rendering and field collection to modJOIN. It passes
 * itself and the join word "FULL" so the shared routine can work on its Table, condition and part
 * properties. The mixed-list path ignores what TryGetJoin returns and returns Parts, so any match
 * has to end up in this object's Parts.
 */
using System;
using System.Collections.Generic;
using SQL_Planner.Interfaces;
using SQL_Planner;
using Evdavia.UNISQL.SQL_Token_Types.Keywords;

namespace SQL_Planner.SQL_Patterns
{
    class FULLJOIN : IJOIN
    {
        /// <summary>
        /// Both lists start empty, so Parts is non-null even when no join is matched.
        /// </summary>
        public FULLJOIN()
        {
            ConsumedParts = new List<Object>();
            Parts = new List<Object>();
        }

        #region IJOIN Members


        public SQL_Patterns.DatabasePatterns.TABLESPECIFIER Table { get; set; }


        public CONDITIONCONTAINER JoinConditionContainer { get; set; }

        public List<CONDITION> JoinConditions { get; set; }


        #region IJOIN Members


        public List<Object> Parts { get; set; }

        #endregion

        #region IJOIN Members


        public List<object> ConsumedParts { get; set; }

        #endregion

        #endregion

        #region ISQLPatternEater Members


        public List<SQL_Planner.Interfaces.ISQLEater> AtePortion { get; set; }

        public PatternEatResult TryEat(List<SQL_Planner.Interfaces.ISQLEater> sqlParts)
        {
            // The list-based path returns whatever modJOIN builds for the "FULL" variant.
            return modJOIN.TryEat(this, "FULL", sqlParts);
        }

        #endregion

        public override string ToString()
        {
            return ToString(null);
        }

        public string ToString(Utilities.Renamer renamer)
        {
            return modJOIN.ToString(this,renamer);
        }

        #region ISQLPatternEater Members


        public List<object> TryEatMixed(List<object> tokensOrPatterns, object leftNeighbour, int itsp)
        {
            modJOIN.TryGetJoin(this, "FULL", tokensOrPatterns, leftNeighbour, itsp);

            return Parts;
        }
        #endregion

        /// <summary>
        /// An explicit interface implementation, reachable only through an ISQLPatternEater
        /// reference; the setter throws.
        /// </summary>
        List<SQL_Patterns.DatabasePatterns.TABLEFIELDSPECIFIER> SQL_Planner.Interfaces.ISQLPatternEater.FieldsInvolved
        {
            get
            {
                return modJOIN.FieldsInvolved(this);
            }
            set
            {
                throw new NotImplementedException();
            }
        }
    }


}
