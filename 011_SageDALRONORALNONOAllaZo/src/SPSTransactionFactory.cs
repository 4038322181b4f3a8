/*
 * Creates transaction objects through a replaceable shared static factory. Callers ask
 * SPSTransactionFactoryBase.Instance for one of five transaction kinds. They get
 * SPSTransactionFactory by default unless SetSingleton has installed another implementation.
 */
namespace Sage.DALRONO.RALNONO.AllaZo
{
    abstract public class SPSTransactionFactoryBase
    {
        public abstract ISPSTransaction CreateSaleTransaction(SPSTransactionData data);
        public abstract ISPSTransaction CreateVoidTransaction(SPSTransactionData data);
        public abstract ISPSTransaction CreateRefundTransaction(SPSTransactionData data);
        public abstract ISPSTransaction CreateCreditTransaction(SPSTransactionData data);
        public abstract ISPSTransaction CreateStatusQueryTransaction(SPSTransactionData data);

        public static SPSTransactionFactoryBase Instance
        {
            get
            {
                // The default factory is created on first access when none has been installed;
                // after SetSingleton(null), the next access creates it again.
                if (m_instance == null)
                    m_instance = new SPSTransactionFactory();

                return m_instance;
            }
        }

        public static void SetSingleton(SPSTransactionFactoryBase instance)
        {
            m_instance = instance;
        }

        /// <summary>
        /// Protected, so only subclasses can be constructed; SetSingleton is how one gets
        /// installed.
        /// </summary>
        protected SPSTransactionFactoryBase()
        {
        }

        private static SPSTransactionFactoryBase m_instance;
    }

    public class SPSTransactionFactory : SPSTransactionFactoryBase
    {
        /// <summary>
        /// Each method returns a new transaction bound to the given data; nothing is sent until
        /// DoTransaction is called.
        /// </summary>
        public override ISPSTransaction CreateSaleTransaction(SPSTransactionData data)
        {
            return new SPSSale(data);
        }

        public override ISPSTransaction CreateVoidTransaction(SPSTransactionData data)
        {
            return new SPSVoid(data);
        }

        public override ISPSTransaction CreateRefundTransaction(SPSTransactionData data)
        {
            return new SPSRefund(data);
        }

        public override ISPSTransaction CreateCreditTransaction(SPSTransactionData data)
        {
            return new SPSCredit(data);
        }

        public override ISPSTransaction CreateStatusQueryTransaction(SPSTransactionData data)
        {
            return new SPSTransStatusQuery(data);
        }
    }
}
