namespace SQL_Planner.Interfaces
{
    /// <summary>
    /// An aggregate function token (SUM, AVG, MIN, MAX) that the AGGREGATE pattern eats.
    /// </summary>
    public interface IAggregateFunc
    {
    }
}
