/*
 * Declares an empty internal class in the patterns namespace.
 */
using SQL_Planner.Interfaces;

namespace SQL_Planner.SQL_Patterns
{
    class FIELDFIELDCONDITION
    {

    }
}
