/*
 * Raise methods matching the initialise, startup and shutdown stages of IEvdaviaEvents; only the
 * startup and shutdown ones pass an eCoreRunMode.
 */
namespace Evdavia.NET.Integration.Interfaces
{
    public interface IEventControl
    {
        void RaiseBeforeInitialise();
        void RaiseAfterInitialise();

        void RaiseBeforeStartup(eCoreRunMode Mode);
        void RaiseAfterStartup(eCoreRunMode Mode);

        void RaiseBeforeShutDown(eCoreRunMode Mode);
        void RaiseAfterShutDown(eCoreRunMode Mode);
    }
}
