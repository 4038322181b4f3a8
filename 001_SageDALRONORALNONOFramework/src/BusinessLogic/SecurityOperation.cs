/*
 * Names three operations, Load, Save and Delete, numbered 0 through 2.
 */
namespace Sage.DALRONO.RALNONO.Framework.BusinessLogic
{
    public enum SecurityOperation : int { Load, Save, Delete };
}
