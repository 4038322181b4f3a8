// Namespaces that files of this project import (using lines) and from which they use no type:
// declared here so that those using lines resolve.
namespace SQL_Planner.SQL_Token_Types.SQLFunctions { }
namespace SQL_Planner.SQL_Token_Types.Functions { }
namespace SQL_Planner.SQL_Token_Types.StdLists { }
namespace SQL_Planner.SQL_Token_Types.RoundBrackets { }
namespace SQL_Planner.SQL_Token_Types.Operators { }
namespace SQL_Planner.SQL_Token_Types.JOINS { }
namespace Evdavia.UNISQL.SQL_Token_Types.Unknown { }
namespace Evdavia.UNISQL.SQL_Token_Types.Operators { }
namespace Evdavia.UNISQL.SQL_Token_Types.FunctionAliases { }
namespace Evdavia.UNISQL.SQL_Token_Types.BlockerKeywords { }
namespace Evdavia.UNISQL.SQL_Token_Types.Keywords.Special { }
namespace Evdavia.UNISQL.SQL_Patterns.FieldPatterns { }
namespace Evdavia.UnderDevelopmentTools { }
