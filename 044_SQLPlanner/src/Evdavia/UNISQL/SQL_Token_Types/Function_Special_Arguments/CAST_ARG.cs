/*
 * Declares an empty internal class with no members or behaviour.
 */
namespace Evdavia.UNISQL.SQL_Token_Types.Function_Special_Arguments
{
    class CAST_ARG
    {
    }
}
