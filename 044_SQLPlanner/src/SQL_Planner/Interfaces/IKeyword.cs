namespace SQL_Planner.Interfaces
{
    /// <summary>
    /// A SQL keyword token; condition and expression patterns stop eating at one.
    /// </summary>
    public interface IKeyword
    {
    }
}
