/*
 * Lists six request kinds, from AUTHONLY through CREDIT_OR_REFUND.
 */
namespace Sage.DALRONO.RALNONO.AllaZo
{
    public enum SPSRequest
    {
        AUTHONLY,
        PRIOR_AUTH_SALE,
        SALE,
        VOID,
        CREDIT,
        CREDIT_OR_REFUND,
    }
}
