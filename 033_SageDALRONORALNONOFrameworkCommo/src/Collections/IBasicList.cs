using System;
using System.Collections;

namespace Sage.DALRONO.RALNONO.Framework.Common.Collections {
 ///<summary>
 /// Interface for collection that adds a 'Sort' method without an array.
 /// This is essential when extending the list of the framework.
 ///</summary>
 public interface IBasicList : IList, ICloneable {
  ///<summary>
  /// Sorts the elements in the collection using the specified comparer.
  ///</summary>
  ///<param name="comparer">used to sort collection items</param>
  void Sort(IComparer comparer);

  ///<summary>
  /// Removes a range of one or more elements from this list at the specified index.
  ///</summary>
  ///<param name="index">starting index</param>
  ///<param name="count">negative ints are treated as zero</param>
  void RemoveRange(int index, int count);

  ///<summary>
  /// Inserts the elements from the specified collection to a range of elements in this list.
  ///</summary>
  ///<param name="collection">collection that extends IEnumerable to add</param>
  void AddRange(IEnumerable collection);
 }
}
