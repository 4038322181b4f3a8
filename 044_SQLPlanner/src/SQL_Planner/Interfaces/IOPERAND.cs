/*
 * Requires an operand to expose a read-write string Alias.
 */
namespace SQL_Planner.Interfaces
{
    public interface IOperand
    {
        string Alias { get; set; }
    }
}
