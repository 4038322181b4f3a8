// Stand-in for the host accounting program's LorriTo.Domain.Entities.SyncDigestEntry: one entry of the
// digest the program sends for a table: an endpoint's URL with its tick, stamp and priority.
using System;

namespace LorriTo.Domain.Entities
{
    public class SyncDigestEntry
    {
        public string Url { get; set; }
        public DateTime? Date { get; set; }
        public DateTime? Time { get; set; }
        public int Tick { get; set; }
        public int Priority { get; set; }
    }
}
