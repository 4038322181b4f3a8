/*
 * Pattern-eater contract: match a run of eaten tokens, or a mixed token and pattern list from a
 * start position, and report which table fields take part.
 */
using System.Collections.Generic;

namespace SQL_Planner.Interfaces
{
    public interface ISQLPatternEater
    {
        List<ISQLEater> AtePortion { get; set; }
        PatternEatResult TryEat(List<ISQLEater> sqlParts);
        List<object> TryEatMixed(List<object> tokensOrPatterns, object leftNeighbour, int startFromTokenPos);
        List<SQL_Patterns.DatabasePatterns.TABLEFIELDSPECIFIER> FieldsInvolved { get; set; }

    }
}
