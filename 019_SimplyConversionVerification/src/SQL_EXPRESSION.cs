/*
 * Two enumerations: SqlOperatorType lists arithmetic, logical and comparison operators, and
 * SqlFunctionType lists SQL functions plus a NONE member.
 */
namespace Simply.Conversion.Verification
{
     public enum SqlOperatorType 
    {
        ADD,
        MINUS,
        MULTIPLY,
        DIVIDE,
        AND,
        OR,
        EQUAL,
        GREATER,
        GREATEREQUAL,
        LESSER,
        LESSEREQUAL
    }

    public enum SqlFunctionType
    {
        NONE,
        NOT,
        ISNULL,
        STR,
        COUNT,
        LENGTH
    }
}
