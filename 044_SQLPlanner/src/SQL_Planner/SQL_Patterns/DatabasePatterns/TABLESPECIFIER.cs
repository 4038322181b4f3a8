/*
 * Holds a table reference as three plain settable strings: connection ID, alias name and table
 * name. Nothing in it parses tokens or fills these values, so whatever creates an instance has to
 * set them.
 */
using System;
using System.Collections.Generic;
using SQL_Planner.Interfaces;
using SQL_Planner.SQL_Token_Types.Functions;

namespace SQL_Planner.SQL_Patterns.DatabasePatterns
{
    public class TABLESPECIFIER : ISQLPatternEater
    {
        public string ConnectionID { get; set; }
        public string AliasName { get; set; }
        public string TableName { get; set; }

        public List<ISQLEater> AtePortion
        {
            get
            {
                throw new NotImplementedException();
            }
            set
            {
                throw new NotImplementedException();
            }
        }

        /// <summary>
        /// Always throws, whatever the input, so this type cannot match a token list through
        /// TryEat.
        /// </summary>
        public PatternEatResult TryEat(List<ISQLEater> sqlParts)
        {
            throw new Exception("I can't eat patterns directly");
        }

		 public List<object> TryEatMixed(List<object> tokensOrPatterns, object leftNeighbour, int itsp)
        {
            throw new NotImplementedException();
        }
		
		public List<TABLEFIELDSPECIFIER> FieldsInvolved
        {
            get
            {
                throw new NotImplementedException();
            }
            set
            {
                throw new NotImplementedException();
            }
        }
    }

}
