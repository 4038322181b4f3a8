namespace SQL_Planner.Interfaces
{
    /// <summary>
    /// A function token that takes 0 argument(s); the _0ArgFunction pattern eats it with its arguments.
    /// </summary>
    public interface IFunction0Arg : IFunction
    {
    }
}
