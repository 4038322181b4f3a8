using System;
using System.Collections.Generic;
using System.Collections;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// Extended methods and properties for the SageObjectCollection methods and properties.
    /// </summary>
    public interface ISageObjectCollection : IList, ICollection, IEnumerable
    {
        /// <summary>
        /// Add the collection of items specified to this collection.
        /// </summary>
        void AddRange(object[] items);
        /// <summary>
        /// Copies the items in the collection to an Array, starting at a particular Array index.
        /// </summary>
        void CopyTo(object[] destination, int arrayIndex);
    }
}
