// Stand-in for the host accounting program's LorriTo.Domain.Entities.Account: an account of the chart of
// accounts, by its number (its id). Table tAccount.
using System;
using LorriTo.DataAccess.Support;
using LorriTo.Domain.Entities.Support;

namespace LorriTo.Domain.Entities
{
    [Serializable]
    [RowTable("tAccount")]
    public class AccountDHO : RowDHO
    {
        public string sName = string.Empty;
        public short nType;
    }

    public class Account : RowEntity<AccountDHO>
    {
        public Account()
        {
        }

        public Account(int acctNum)
            : base(acctNum)
        {
        }

        public int ID
        {
            get { return Row.lId; }
        }

        public string Name
        {
            get { return Row.sName; }
            set { Set("Name", ref Row.sName, value); }
        }

        public short Type
        {
            get { return Row.nType; }
            set { Set("Type", ref Row.nType, value); }
        }
    }
}
