/*
 * Name and value pair with a visibility flag; SessionVariable is its concrete implementation.
 */
namespace Evdavia.NET.Integration.Interfaces
{
    public interface ISessionVariable
    {
        string Name { get; set; }
        string Value { get; set; }
        bool VisibleAsSystemVariable { get; set; }
    }
}
