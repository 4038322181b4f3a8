// Stand-in for the host accounting program's Simply.Domain.Ledgers.CustomerLedger.CustomerLedgerModel: the
// model behind the customer ledger screen.
using LorriTo.Domain.Entities;

namespace Simply.Domain.Ledgers.CustomerLedger
{
    public class CustomerLedgerModel : APARLedgerModel
    {
        public CustomerLedgerModel()
        {
            Ledger = new Customer();
        }

        public bool LoadLedgerRecByID(int id)
        {
            Customer customer = new Customer(id);
            if (!customer.Load())
            {
                return false;
            }
            Ledger = customer;
            return true;
        }
    }
}
