namespace Evdavia.NET.Integration.Interfaces
{
    public enum ErrorHandlerContinuation:int
    {
        eNotHandled=0,
        eHandled=1
    }
}
