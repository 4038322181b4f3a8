namespace Sage.DALRONO.RALNONO.Framework.Common
{
    /// <summary>
    /// Stores the property enumeration and sort direction.
    /// </summary>
    public sealed class PropertySortOrder
    {
        private readonly System.Enum m_property;
        private readonly PropertySortDirection m_direction;

        /// <summary>
        /// Creates a new property sort order pair
        /// </summary>
        /// <param name="property">The property to sort in enumeration form</param>
        /// <param name="direction">The sort order to be used with the property to order</param>
        public PropertySortOrder(System.Enum property, PropertySortDirection direction)
        {
            this.m_property = property;
            this.m_direction = direction;
        }

        /// <summary>
        /// Fetches the property to sort
        /// </summary>
        public System.Enum Property
        {
            get {return m_property;}
        }

        /// <summary>
        /// Fetches the direction for the sort order
        /// </summary>
        public PropertySortDirection Direction
        {
            get {return m_direction;}
        }
    }
}
