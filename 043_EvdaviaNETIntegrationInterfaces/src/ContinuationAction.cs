namespace Evdavia.NET.Integration.Interfaces
{
    public enum ContinuationAction:int
    {
        eContinue=0,
        eAbort=1,
        // The names the partner libraries use for the same two actions.
        ContinueExecution=eContinue,
        CancelAction=eAbort
    }
}
