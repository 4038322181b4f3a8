namespace Sage.DALRONO.RALNONO.Framework.Common.Collections {
 /// <summary>
 /// Defines the granularity for types of change events supported by a KeyValuePairList
 /// </summary>
 public enum KeyValuePairListChangedType {  
  /// <summary>
  /// A list cleared event
  /// </summary>
  Cleared,  
  /// <summary>
  /// A list member inserted event
  /// </summary>
  Inserted,  
  /// <summary>
  /// A list member removed event
  /// </summary>
  Removed,  
  /// <summary>
  /// A set (replace) operation occurred on the list
  /// </summary>
  Set 
 }
}
