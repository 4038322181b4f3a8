namespace SQL_Planner.Interfaces
{
    /// <summary>
    /// A function token that takes 1 argument(s); the _1ArgFunction pattern eats it with its arguments.
    /// </summary>
    public interface IFunction1Arg : IFunction
    {
    }
}
