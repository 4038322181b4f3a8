namespace Evdavia.NET.Interfaces
{
    /// <summary>
    /// Interface level state management enumeration. Used for setting high level status
    /// for a specific request.
    /// </summary>
    public enum eRequestStatus : int
    {
        /// <summary>
        /// The request state is waiting for execution.
        /// </summary>
        eWaiting = 0,
        /// <summary>
        /// The request state is running in the background.
        /// </summary>
        eRunning = 1,
        /// <summary>
        /// The request finished successfully.
        /// </summary>
        eSuccess = 2,
        /// <summary>
        /// The request finished in error.
        /// </summary>
        eFail = 3,
        /// <summary>
        /// The request is cancelled. 
        /// </summary>
        eCancelled = 4,
        /// <summary>
        /// The request is Terminated - used when a Kill process has been put on the service
        /// process ID...
        /// </summary>
        eTerminated = 5,
        /// <summary>
        /// The request is delivered.
        /// </summary>
        eDelivered = 6,
        /// <summary>
        /// The request is shelled - requested for later running.
        /// </summary>
        eShelled = 7
    }
}
