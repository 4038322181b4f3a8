/*
 * Read-only strings, the repository Path plus MetaDataCAB and TemplatesCAB, reached through
 * IIntegrator.Repository.
 */
namespace Evdavia.NET.Integration.Interfaces
{
    public interface IRepository
    {
        string Path { get; }
        string MetaDataCAB { get; }
        string TemplatesCAB { get;}
    }
}
