namespace SQL_Planner.Interfaces
{
    /// <summary>
    /// A literal value token (string, number, date).
    /// </summary>
    public interface IValue
    {
    }
}
