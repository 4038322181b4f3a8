// Stand-in for the Simply Connection Manager service contract (Simply.ConnectionManagerService):
// the result codes its calls return.
namespace Simply.ConnectionManagerService
{
    public enum ConnectionManagerError
    {
        Success = 0,
        Failure,
        ServiceNotRunning,
        ServerNotRunning,
        ClientNotStarted,
        InvalidPath
    }
}
