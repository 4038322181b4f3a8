// Stand-in for the host accounting program's Simply.Domain.LedgersUtil.AccountListModel: the model behind an
// account picker: the accounts of the chart of accounts (tAccount) that its filter selects.
using LorriTo.Domain.Entities.Collections;
using Sage.DALRONO.RALNONO.Framework.Common;

namespace Simply.Domain.LedgersUtil
{
    public class AccountListModel : GenericModel
    {
        private readonly EntityFilter m_filter;
        private AccountList m_accounts;

        public AccountListModel(EntityFilter filter)
        {
            m_filter = filter;
        }

        /// <summary>The accounts the picker offers, loaded when first asked for.</summary>
        public AccountList Accounts
        {
            get
            {
                if (m_accounts == null)
                {
                    m_accounts = new AccountList();
                    m_accounts.Load(m_filter);
                }
                return m_accounts;
            }
        }
    }
}
