/*
 * Records one eater's attempt: which eater tried, whether it matched, the matched text, and an
 * integer position.
 */
namespace SQL_Planner
{
    public class EatResult
    {
        public SQL_Planner.Interfaces.ISQLEater Eater { get; set; }
        public string AtePortion { get; set; }
        public bool AteSomething { get; set; }
        public int OriginalBeforeEatPtr { get; set; }
    }
}
