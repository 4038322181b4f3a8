// Stand-in for the host accounting program's ledger models (Simply.Domain.Ledgers): the model behind a
// receivables/payables ledger screen, which holds one record and saves it.
using LorriTo.Domain.Entities;
using Simply.Domain.Utility;

namespace Simply.Domain.Ledgers
{
    public abstract class APARLedgerModel : GenericModel
    {
        private APARLedger m_ledger;

        public APARLedger Ledger
        {
            get { return m_ledger; }
            protected set { m_ledger = value; }
        }

        /// <summary>Saves the record; a record needs a name.</summary>
        public bool SaveCurrentLedger()
        {
            if (string.IsNullOrEmpty(m_ledger.Name) || m_ledger.Name.Trim().Length == 0)
            {
                SimplySystem.Instance.AlertInstance.StopAlert(new SimplyMessage(SimplyMessageId.CUSTOM, "Journal", "LEDGER_NAME_REQUIRED"));
                return false;
            }
            SimplySystem.Instance.TransactionManager.DoTransaction(delegate { m_ledger.Save(); });
            return true;
        }
    }
}
