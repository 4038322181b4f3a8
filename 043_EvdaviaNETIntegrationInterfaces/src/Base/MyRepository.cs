namespace Evdavia.NET.Integration.Base
{
    #region using
    using Evdavia.NET.Integration.Interfaces;
    #endregion

    /// <summary>
    /// The repository: the partner names its folder; the metadata and templates come from the
    /// engine's own CAB files.
    /// </summary>
    public class MyRepository : IRepository
    {
        public virtual string Path { get { return string.Empty; } }
        public virtual string MetaDataCAB { get { return "MetaData.cab"; } }
        public virtual string TemplatesCAB { get { return "Templates.cab"; } }
    }
}
