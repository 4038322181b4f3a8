/*
 * Declares one read-write string Alias that implementing types must expose.
 */
namespace Evdavia.UNISQL.Interfaces
{
    public interface ILiteralSELECTField
    {
        string Alias { get; set; }
    }
}
