// Stand-in for the host accounting program's Simply.Domain.SPSConfig: the card payment settings
// (part 011). LOGGING: the transactions write their errors to the event log; the host sets it.
namespace Simply.Domain
{
    public static class SPSConfig
    {
        public static bool LOGGING;
    }
}
