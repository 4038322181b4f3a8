namespace SQL_Planner.Interfaces
{
    /// <summary>
    /// AND / OR: joins the operands of a condition container.
    /// </summary>
    public interface IBooleanOperator
    {
    }
}
