/*
 * Condition-list pattern that owns an internal list of CONDITIONListItem entries, created empty in
 * the constructor. Of its ISQLPatternEater members only AtePortion works as a plain property;
 * TryEat, TryEatMixed and both accessors of FieldsInvolved throw NotSupportedException, so callers
 * must not drive it through the generic pattern-eater calls.
 */
using System;
using System.Collections.Generic;
using SQL_Planner.SQL_Patterns.DatabasePatterns;


namespace SQL_Planner.SQL_Patterns.WHEREPatterns
{
    internal class CONDITIONList : Interfaces.ISQLPatternEater
    {
        #region Internal members
        /// <summary>
        /// Created empty in the constructor; no shown member adds to it or reads it.
        /// </summary>
        List<CONDITIONListItem> mlstConditions;
        #endregion

        public CONDITIONList()
        {
            mlstConditions = new List<CONDITIONListItem>();

        }

        #region ISQLPatternEater Members

        public List<Interfaces.ISQLEater> AtePortion
        {
            get;
            set;
        }

        public PatternEatResult TryEat(List<Interfaces.ISQLEater> sqlParts)
        {
            throw new NotSupportedException();
        }
        #endregion

        #region ISQLPatternEater Members

        public List<object> TryEatMixed(List<object> tokensOrPatterns, object leftNeighbour, int itsp)
        {
            throw new NotSupportedException();
        }

        /// <summary>
        /// Both reading and writing throw, so code that gathers fields across all pattern eaters
        /// will fail on this type.
        /// </summary>
        public List<SQL_Patterns.DatabasePatterns.TABLEFIELDSPECIFIER> FieldsInvolved
        {
            get
            {
                throw new NotSupportedException();
            }
            set
            {
                throw new NotSupportedException();
            }
        }

        #endregion
    }
}
