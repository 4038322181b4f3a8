/*
 * Declares the signature for business command handlers that take one untyped argument.
 */
namespace Sage.DALRONO.RALNONO.Framework.BusinessLogic
{
    public delegate void BusinessCommandEventHandler(object param);
}
