namespace Evdavia.NET.Integration.Interfaces
{
    public enum ErrorHandlerContinuation:int
    {
        eNotHandled=0,
        eHandled=1,
        // The names the partner libraries use: an error they handle cancels the action.
        CONTINUE_EXECUTION=eNotHandled,
        CANCEL_ACTION=eHandled
    }
}
