/*
 * Renders a GROUP BY clause from the pattern eaters it is built with, passing each one through
 * Utilities.GetCorrectToString with an optional renamer.
 */
using System.Collections.Generic;

using SQL_Planner.Interfaces;

namespace SQL_Planner.SELECTStatement
{
    public class GROUPBYClause
    {
        private List<ISQLPatternEater> _GROUPBYparts = null;

        public GROUPBYClause(List<ISQLPatternEater> GROUPBYParts)
        {
            _GROUPBYparts = GROUPBYParts;
        }

        public override string ToString()
        {
            return this.ToString(null);
        }

        public string ToString(Utilities.Renamer renamer)
        {
            string groupBy = "";

            foreach (ISQLPatternEater li in this._GROUPBYparts)
            {
                // Joins with commas and no spaces: parts a and b give " GROUP BY a,b" with a
                // leading space, and no parts give an empty string.
                if (groupBy != "")
                {
                    groupBy += ",";
                }

                groupBy += Utilities.GetCorrectToString(li, renamer);
            }
            if (groupBy != "")
            {
                groupBy = " GROUP BY " + groupBy;
            }

            return groupBy;
        }
    }
}
