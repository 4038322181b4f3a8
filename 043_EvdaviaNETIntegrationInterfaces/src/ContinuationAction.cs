namespace Evdavia.NET.Integration.Interfaces
{
    public enum ContinuationAction:int
    {
        eContinue=0,
        eAbort=1
    }
}
