namespace SQL_Planner.Interfaces
{
    /// <summary>
    /// What a condition container holds between its boolean operators: a condition or another container.
    /// </summary>
    public interface IConditionContainerOperand
    {
    }
}
