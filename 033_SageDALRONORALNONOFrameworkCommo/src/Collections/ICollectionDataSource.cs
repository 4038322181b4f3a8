using System.Collections;

namespace Sage.DALRONO.RALNONO.Framework.Common.Collections {
 /// <summary>
 /// Basic interface used by collections that have a data source.
 /// </summary>
 public interface ICollectionDataSource : System.ICloneable {
  /// <summary>
  /// load keys from datasource to the given collection
  /// </summary>
  /// <param name="keys">collection of keys (generic in the future)</param>
  /// <param name="filter">EntityFilter that specifies what data to retrieve</param>
  void LoadKeys(IList keys, EntityFilter filter);
  /// <summary>
  /// load keys and revisions from datasource to the given colleciton
  /// </summary>
  /// <param name="filter">EntityFilter that specifies what data to retrieve</param> 
  KeyValuePairList LoadKeysAndRevisions(EntityFilter filter);
  /// <summary>
  /// Retrieves data from the datasource given the collection of keys (generic in the future) as a filter
  /// </summary>
  /// <param name="keys">collection of keys</param>
  /// <returns>IEnumerable that contains the resulting data</returns>
  IEnumerable GetDataRange(ICollection keys);
  /// <summary>
  /// Retrieves ALL data from the datasource as an IEnumerable
  /// </summary>
  /// <param name="filter">EntitySortOrder that specifies how to sort the data</param>
  /// <returns>IEnumerable with the whole result set</returns>
  IEnumerable GetAllData(EntitySortOrder filter);
  /// <summary>
  /// Creates a new data key with the datasource
  /// </summary>
  /// <param name="key">resulting object also used passed to newData creation method</param>
  /// <param name="newObject">new data entity</param>
  void CreateNew(out object key, out object newObject);
  /// <summary>
  /// Gets the unique identifier for the given data object
  /// </summary>
  /// <param name="data">data entity</param>
  /// <returns>unique identifier (key)</returns>
  object GetKey(object data);
  /// <summary>
  /// Gets the current revision for the given data object.
  /// </summary>
  /// <param name="data">data entity</param>
  /// <returns>current revision for the entity</returns>
  Revision GetRevision(object data);

  /// <summary>
  /// Asynchronous fetching is supported.
  /// </summary>
  bool SupportsAsyncFetch { get; }

 }
}
