/*
 * Holds the pattern parts of an ORDER BY clause and renders them back to SQL text, passing an
 * optional renamer on to each part.
 */
using System.Collections.Generic;
using SQL_Planner.SQL_Patterns;
using SQL_Planner.Interfaces;

namespace SQL_Planner.SELECTStatement
{
    public class ORDERBYClause
    {
        #region Instance Fields

        /// <summary>
        /// This is simply the parts of the order by clause that were identified in the pre-eat stage.
        /// </summary>
        List<ISQLPatternEater> _ORDERBYparts;

        #endregion

        public ORDERBYClause(List<ISQLPatternEater> ORDERBYParts)
        {
            _ORDERBYparts = ORDERBYParts;
        }

        public override string ToString()
        {
            return ToString(null);
        }

        #region ISQLTranslateable Members


        public string ToString(Utilities.Renamer renamer)
        {
            string StringedStuff = "";

            foreach (ISQLPatternEater OB in _ORDERBYparts)
            {
                // The comma goes before every part except the first. Example: parts a and b give "
                // ORDER BY a,b".
                if (StringedStuff != "")
                {
                    StringedStuff += ",";
                }
                
                StringedStuff += Utilities.GetCorrectToString(OB, renamer);
            }

            // With no parts the result is an empty string, so no bare " ORDER BY " is ever
            // emitted.
            if (StringedStuff != "")
            {
                StringedStuff = " ORDER BY " + StringedStuff;
            }

            return StringedStuff;
        }


        #endregion

       
    }
}
