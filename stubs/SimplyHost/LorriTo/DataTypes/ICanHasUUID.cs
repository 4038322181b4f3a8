// Stand-in for the host accounting program's LorriTo.DataTypes.ICanHasUUID: a local record that the sync
// links to remote entries through its SData UUIDs (table tSDataUUID).
using System;
using System.Collections;

namespace LorriTo.DataTypes
{
    public interface ICanHasUUID
    {
        /// <summary>The record's id in its table.</summary>
        int Id { get; set; }

        /// <summary>The id of the record's table in the sync tables.</summary>
        int TableId { get; set; }

        bool HasUUID();

        IList UUIDs();

        Guid PreferredUuid();

        void CreateNewPreferredUuid();
    }
}
