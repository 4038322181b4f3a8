namespace SQL_Planner.Interfaces
{
    /// <summary>
    /// Marks a SQL function, the token (UPPER, DATEPART...) as well as the pattern that holds it with its arguments.
    /// </summary>
    public interface IFunction
    {
    }
}
