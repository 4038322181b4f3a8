/*
 * Describes a join pattern that holds its target table, its join conditions as a container and as
 * a list, and two object lists for the parts it takes in.
 */
using System.Collections.Generic;

namespace SQL_Planner.Interfaces
{
    public interface IJOIN : ISQLPatternEater
    {
        SQL_Patterns.CONDITIONCONTAINER JoinConditionContainer { get; set; }
        List<SQL_Patterns.CONDITION> JoinConditions { get; set; }
        SQL_Patterns.DatabasePatterns.TABLESPECIFIER Table { get; set; }
        List<object> ConsumedParts { get; set; }
        List<object> Parts { get; set; }
    }
}
