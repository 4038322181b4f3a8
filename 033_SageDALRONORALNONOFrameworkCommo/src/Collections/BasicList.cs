using System;
using System.Collections;
using System.Collections.Generic;

namespace Sage.DALRONO.RALNONO.Framework.Common.Collections
{
    /// <summary>
    /// A strongly typed list that is also an <see cref="IBasicList"/>.
    /// </summary>
    /// <typeparam name="T">The type of the items in the list.</typeparam>
    [Serializable]
    public class BasicList<T> : List<T>, IBasicList
    {
        /// <summary>
        /// Sorts the elements in the list using the specified comparer.
        /// </summary>
        public void Sort(IComparer comparer)
        {
            Sort(delegate(T x, T y) { return comparer.Compare(x, y); });
        }

        /// <summary>
        /// Adds the elements of the collection to the end of the list.
        /// </summary>
        public void AddRange(IEnumerable collection)
        {
            foreach (object item in collection)
            {
                Add((T)item);
            }
        }

        /// <summary>
        /// Creates a list of the same type holding the same items.
        /// </summary>
        public virtual object Clone()
        {
            BasicList<T> copy = (BasicList<T>)Activator.CreateInstance(GetType());
            copy.AddRange((IEnumerable<T>)this);
            return copy;
        }
    }
}
