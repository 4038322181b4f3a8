namespace SQL_Planner.Interfaces
{
    /// <summary>
    /// A token or pattern that can stand as a function argument.
    /// </summary>
    public interface IArgument
    {
    }
}
