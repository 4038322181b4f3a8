// Stand-in for the host accounting program's data layer (LorriTo.DataAccess.Support): the row holder of
// one table of the company database on the framework (029). A table's row class declares its columns as
// public fields named as the columns; every table has the key lId and the column Revision.
using System;
using Sage.DALRONO.RALNONO.Framework.Common;
using Sage.DALRONO.RALNONO.Framework.DataAccess;

namespace LorriTo.DataAccess.Support
{
    /// <summary>The table of the company database a row class stands for.</summary>
    [AttributeUsage(AttributeTargets.Class, Inherited = false)]
    public sealed class RowTableAttribute : Attribute
    {
        public RowTableAttribute(string table)
        {
            Table = table;
        }

        public string Table { get; private set; }
    }

    [Serializable]
    public abstract class RowDHO : EntityDHO
    {
        public int lId;

        public override KeyInfoBase Key
        {
            get { return new KeyInfo<int>(lId); }
        }

        public override Revision CreateNewRevision()
        {
            return new IntRevision();
        }
    }
}
