namespace Sage.DALRONO.RALNONO.Framework.Common {
 /// <summary>
 /// Specifies the direction of a property sort (collections).
 /// </summary>
 public enum PropertySortDirection { 
   /// <summary>
   /// Sort ascending.
   /// </summary>
   Ascending, 
   /// <summary>
   /// Sort descending.
   /// </summary>
   Descending 
 };
}
