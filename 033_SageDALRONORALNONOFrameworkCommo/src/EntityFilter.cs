namespace Sage.DALRONO.RALNONO.Framework.Common
{
    /// <summary>
    /// A specialized version of the EntitySortOrder class which implements a
    /// filter functionality.
    /// </summary>
    public class EntityFilter : EntitySortOrder
    {
        /// <summary>
        /// The constructor to create an EntityFilter.
        /// </summary>
        public EntityFilter()
        {
        }
    }
}
