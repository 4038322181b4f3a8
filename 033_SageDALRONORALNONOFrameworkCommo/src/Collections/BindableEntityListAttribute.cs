using System;

namespace Sage.DALRONO.RALNONO.Framework.Common.Collections
{
    /// <summary>
    /// Names the type of the items held by a DataList sub-class; DataList reads it for binding and
    /// typed-list support.
    /// </summary>
    [AttributeUsage(AttributeTargets.Class, AllowMultiple = false, Inherited = false)]
    public sealed class BindableEntityListAttribute : Attribute
    {
        private readonly Type m_ItemType;

        public BindableEntityListAttribute(Type itemType)
        {
            m_ItemType = itemType;
        }

        /// <summary>
        /// Gets the type of the items in the list.
        /// </summary>
        public Type ItemType
        {
            get { return m_ItemType; }
        }
    }
}
