// Stand-in for the host accounting program's entity layer (LorriTo.Domain.Entities.Support): a record that
// keeps the audit stamp of its last save (columns dtASDate and tmASTime).
using System;
using LorriTo.DataAccess.Support;
using Sage.DALRONO.RALNONO.Framework.DataTypes;

namespace LorriTo.Domain.Entities
{
    /// <summary>When a record was last saved: its date and its time of day (on 1899-12-30).</summary>
    public class AuditStamp
    {
        public AuditStamp(DateTime? date, DateTime? time)
        {
            Date = date;
            Time = time;
        }

        public DateTime? Date { get; private set; }

        public DateTime? Time { get; private set; }
    }
}

namespace LorriTo.Domain.Entities.Support
{
    [Serializable]
    public abstract class StampedRowDHO : RowDHO
    {
        public DateTime? dtASDate;
        public DateTime? tmASTime;
    }

    public abstract class StampedRowEntity<T> : RowEntity<T> where T : StampedRowDHO, new()
    {
        protected StampedRowEntity()
        {
        }

        protected StampedRowEntity(int id)
            : base(id)
        {
        }

        public AuditStamp AuditStamp
        {
            get { return new AuditStamp(Row.dtASDate, Row.tmASTime); }
        }

        /// <summary>Saves the record with the audit stamp of now.</summary>
        protected override void SaveHelper(TableMergeRule mergeRule)
        {
            if (IsAdded || IsModified)
            {
                DateTime now = DateTime.Now;
                Set("ASDate", ref Row.dtASDate, now.Date);
                Set("ASTime", ref Row.tmASTime, new DateTime(1899, 12, 30, now.Hour, now.Minute, now.Second));
            }
            base.SaveHelper(mergeRule);
        }
    }
}
