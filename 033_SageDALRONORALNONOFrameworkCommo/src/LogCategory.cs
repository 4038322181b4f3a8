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
  Misc,
  /// <summary>
  /// Business category.
  /// </summary>
  Business,
  /// <summary>
  /// Business logic category.
  /// </summary>
  BusinessLogic,
  /// <summary>
  /// Data category.
  /// </summary>
  Data,
  /// <summary>
  /// Data access category.
  /// </summary>
  DataAccess,
  /// <summary>
  /// Entity lifetime category.
  /// </summary>
  EntityLifetime,
  /// <summary>
  /// Exception category.
  /// </summary>
  Exception,
  /// <summary>
  /// Global category.
  /// </summary>
  Global,
  /// <summary>
  /// Object model category.
  /// </summary>
  ObjectModel,
  /// <summary>
  /// Operational category.
  /// </summary>
  Operational,
  /// <summary>
  /// Performance category.
  /// </summary>
  Performance,
  /// <summary>
  /// Property category.
  /// </summary>
  Property,
  /// <summary>
  /// Validation category.
  /// </summary>
  Validation
 };

}
