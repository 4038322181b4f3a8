/*
 * Token-eater contract: TryEat tests the start of SQL text and keeps its result.
 */
namespace SQL_Planner.Interfaces
{
    public interface ISQLEater
    {
        EatResult TryEat(string SQLDinner);
        string AtePortion { get; set; }
        EatResult AteResult { get; set; }
    }
}
