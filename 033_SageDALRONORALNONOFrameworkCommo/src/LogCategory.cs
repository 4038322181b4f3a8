namespace Sage.DALRONO.RALNONO.Framework.Common {
 /// <summary>
 /// Categories for log items.
 /// </summary>
 public enum LogCategory {
  /// <summary>
  /// Database category.
  /// </summary>
  Database,
  /// <summary>
  /// Cache category.
  /// </summary>
  Cache,
  /// <summary>
  /// UI category.
  /// </summary>
  UI,
  /// <summary>
  /// Entity method category.
  /// </summary>
  EntityMethod,
  /// <summary>
  /// Entity property category.
  /// </summary>
  EntityProperty,
  /// <summary>
  /// DLO method category.
  /// </summary>
  DLOMethod,
  /// <summary>
  /// Collections category.
  /// </summary>
  Collections,
  /// <summary>
  /// Events category.
  /// </summary>
  Events,
  /// <summary>
  /// Dashboard category.
  /// </summary>
  Dashboard,
  /// <summary>
  /// ListViews category.
  /// </summary>
  ListViews,
  /// <summary>
  /// Miscellaneous category.
  /// </summary>
  Misc
 };

}
