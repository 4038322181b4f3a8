namespace Sage.DALRONO.RALNONO.Framework.UI
{
    /// <summary>
    /// IInitializable interface.
    /// </summary>
    public interface IInitializable
    {
        void Initialize();
    }
}
