/*
 * Single contract every transaction type exposes: run it, get an SPSResponse.
 */
namespace Sage.DALRONO.RALNONO.AllaZo
{
    public interface ISPSTransaction
    {
        SPSResponse DoTransaction();
    }
}
