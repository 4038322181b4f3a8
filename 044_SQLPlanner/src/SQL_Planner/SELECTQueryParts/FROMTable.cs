/*
 * Describes a table in a FROM clause: its name, its join kind (none, inner or left), and the
 * conditions for that join.
 */
using System.Collections.Generic;

namespace SQL_Planner.SELECTQueryParts
{
    internal class FROMTable
    {
        public enum JoinType { NONE, INNER, LEFT}
        public string TableName { get; set; }
        public JoinType Join { get; set; }
        public List<SQL_Patterns.CONDITION> JoinConditions { get; set; }
    }
}
