// Stand-in for the host accounting program's Simply.Domain.Utility.SimplySystem: the program's running
// state the domain code reaches: the alert that shows its messages and the transaction manager.
namespace Simply.Domain.Utility
{
    public class SimplySystem
    {
        private static readonly SimplySystem s_instance = new SimplySystem();
        private IAlert m_alert = new MessageAlert();
        private readonly SimplyTransactionManager m_transactionManager = new SimplyTransactionManager();

        public static SimplySystem Instance
        {
            get { return s_instance; }
        }

        /// <summary>Where the domain's alerts go; a posting sets its own and puts this one back.</summary>
        public IAlert AlertInstance
        {
            get { return m_alert; }
            set { m_alert = value; }
        }

        public SimplyTransactionManager TransactionManager
        {
            get { return m_transactionManager; }
        }
    }
}
