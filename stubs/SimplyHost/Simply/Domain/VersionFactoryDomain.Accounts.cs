// Stand-in for the host accounting program's Simply.Domain.VersionFactoryDomain (see VersionFactoryDomain.cs):
// the account pickers of this version and whether its invoicing-service setup asks for default accounts.
using Sage.DALRONO.RALNONO.Framework.Common;
using Simply.Domain.LedgersUtil;

namespace Simply.Domain
{
    public partial class VersionFactoryDomain
    {
        /// <summary>This version's setup asks for the default revenue and bank accounts.</summary>
        public bool BillingBossDefaultAccountAvailable
        {
            get { return true; }
        }

        public AccountListModel CreateAccountListModel(EntityFilter filter)
        {
            return new AccountListModel(filter);
        }
    }
}
