using System.Runtime.InteropServices;

namespace Sage.DALRONO.RALNONO.Framework.Common.Collections {
 /// <summary>
 /// A generic interface for morte efficient indexing of just one collection.
 /// </summary>
 [ComVisible(false)]
	public interface IKeyedDataList
	{
  /// <summary>
  /// Read an item in the cache
  /// </summary>
  /// <param name="key">The key for the item. (id)</param>
  /// <returns>The desired is found. </returns>
  object ReadItem(object key);

  /// <summary>
  /// Update or add an item with the given key. 
  /// </summary>
  /// <param name="key">The key for the item. </param>
  /// <param name="value">The value to set. </param>
  void SetItem(object key, object value);

  /// <summary>
  /// Remove an item from the cache.
  /// </summary>
  /// <param name="key">The key for the item. </param>
  void RemoveByKey(object key);

  /// <summary>
  /// Index or lookup the indevidual values directly
  /// </summary>
  /// <param name="key">The string with the id lable</param>
  /// <returns> returns object / set keyed values</returns>
  object this[object key]{ get; set; }

  /// <summary>
  /// Tells if the key set contains a specified element
  /// </summary>
  /// <param name="key">The string with the id lable</param>
  /// <returns>bool to say if the element is a part of the collection</returns>
  bool ContainsKey(object key);

  /// <summary>
  /// Gets the index of the id lable
  /// </summary>
  /// <param name="key">The string with the id lable</param>
  /// <returns>The integer value of the string label</returns>
  int IndexOfKey(object key); 

 }
}
