namespace SQL_Planner.Interfaces
{
    /// <summary>
    /// A function token that takes 3 argument(s); the _3ArgFunction pattern eats it with its arguments.
    /// </summary>
    public interface IFunction3Arg : IFunction
    {
    }
}
