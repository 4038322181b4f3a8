// Stand-in for the host accounting program's Simply.Domain.Utility.DomainExceptionHandler: tells the user
// of an error the domain caught, through the program's alert.
using System;

namespace Simply.Domain.Utility
{
    public static class DomainExceptionHandler
    {
        public static void HandleException(Exception exception)
        {
            SimplySystem.Instance.AlertInstance.StopAlert(new SimplyMessage(SimplyMessageId.CUSTOM, exception.Message));
        }
    }
}
