using SQL_Planner.SQL_Patterns;

namespace SQL_Planner.SQL_Patterns.WHEREPatterns
{
    /// <summary>
    /// Represents a single condiotion in a where list along with (optional) boolean operator (AND,OR)
    /// </summary>
    internal class CONDITIONListItem
    {
        public object ANDOR { get; set; }

        public CONDITION Condition { get; set; }
    }
}
