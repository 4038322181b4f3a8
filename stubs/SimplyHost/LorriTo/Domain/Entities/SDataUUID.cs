// Stand-in for the host accounting program's LorriTo.Domain.Entities.SDataUUID: one link between a local
// record (its table id and record id) and the UUID of a remote SData entry, with the sync state (node,
// tick, audit stamp, CRC) the record had when it was last synced. Table tSDataUUID.
using System;
using LorriTo.DataAccess.Support;
using LorriTo.DataTypes;
using LorriTo.Domain.Entities.Collections;
using LorriTo.Domain.Entities.Support;
using CyveVo.DataAccess.EntityFilters;

namespace LorriTo.Domain.Entities
{
    [Serializable]
    [RowTable("tSDataUUID")]
    public class SDataUUIDDHO : RowDHO
    {
        public string sGuid = string.Empty;
        public int lForeignId;
        public int nTable;
        public bool bPreferred;
        public string sMetaData = string.Empty;
        public int lNodeId;
        public DateTime? dtASDate;
        public DateTime? tmASTime;
        public int lTick;
        public string sCRC32 = string.Empty;
    }

    public class SDataUUID : RowEntity<SDataUUIDDHO>
    {
        public SDataUUID()
        {
        }

        public SDataUUID(int id)
            : base(id)
        {
        }

        /// <summary>A new preferred link of the record to the UUID.</summary>
        public SDataUUID(ICanHasUUID record, Guid uuid)
        {
            Guid = uuid.ToString();
            ForeignId = record.Id;
            Table = record.TableId;
            IsPreferred = true;
        }

        public int ID
        {
            get { return Row.lId; }
        }

        public string Guid
        {
            get { return Row.sGuid; }
            set { Set("Guid", ref Row.sGuid, value); }
        }

        public int ForeignId
        {
            get { return Row.lForeignId; }
            set { Set("ForeignId", ref Row.lForeignId, value); }
        }

        public int Table
        {
            get { return Row.nTable; }
            set { Set("Table", ref Row.nTable, value); }
        }

        public bool IsPreferred
        {
            get { return Row.bPreferred; }
            set { Set("IsPreferred", ref Row.bPreferred, value); }
        }

        public string MetaData
        {
            get { return Row.sMetaData; }
            set { Set("MetaData", ref Row.sMetaData, value); }
        }

        public int NodeId
        {
            get { return Row.lNodeId; }
            set { Set("NodeId", ref Row.lNodeId, value); }
        }

        public DateTime? ASDate
        {
            get { return Row.dtASDate; }
            set { Set("ASDate", ref Row.dtASDate, value); }
        }

        public DateTime? ASTime
        {
            get { return Row.tmASTime; }
            set { Set("ASTime", ref Row.tmASTime, value); }
        }

        public int Tick
        {
            get { return Row.lTick; }
            set { Set("Tick", ref Row.lTick, value); }
        }

        public string CRC32
        {
            get { return Row.sCRC32; }
            set { Set("CRC32", ref Row.sCRC32, value); }
        }

        /// <summary>Loads the link of the UUID; false when there is none.</summary>
        public bool Load(string uuid)
        {
            SDataUUIDList list = new SDataUUIDList();
            list.Load(new SDataUUIDByUUIDFilter(uuid));
            if (list.Count == 0)
            {
                return false;
            }
            Attach(list[0].DHO);
            return true;
        }
    }
}
