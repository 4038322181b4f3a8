// Stand-in for the SData SDK (Sage.Common.Syndication): the tracking document a server answers a
// long-running request with (202 Accepted): its phase, progress and the time to wait before polling again.
namespace Sage.Common.Syndication
{
    public interface ITracking
    {
        string Phase { get; set; }
        decimal Progress { get; set; }
        int PollingMillis { get; set; }
    }

    public class Tracking : ITracking
    {
        public string Phase { get; set; }
        public decimal Progress { get; set; }
        public int PollingMillis { get; set; }
    }
}
