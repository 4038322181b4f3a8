namespace SQL_Planner.Interfaces
{
    /// <summary>
    /// A function token that takes 2 argument(s); the _2ArgFunction pattern eats it with its arguments.
    /// </summary>
    public interface IFunction2Arg : IFunction
    {
    }
}
