namespace Sage.DALRONO.RALNONO.Framework.Common.Resources
{
    /// <summary>
    /// The resource class that the drop-down, calendar and hot-spot files import under the alias Resources;
    /// they read no entry from it.
    /// </summary>
    internal static class Resources
    {
    }
}
