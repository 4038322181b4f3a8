/*
 * Hands out one TransactionManager per managed thread from a process-wide factory instance. The
 * static Instance property builds a default factory on first use unless SetSingleton installed a
 * subclass, and the static TransactionManager and InTransaction properties both go through it.
 * Managers come from the virtual CreateTransactionManager and are cached in a synchronized table
 * keyed by thread id, so repeated calls on one thread return the same manager. An external
 * DbOperationContext can be attached only while that thread's manager is outside a transaction.
 */
using System;
using System.Collections;
using System.Threading;

using Sage.DALRONO.RALNONO.Framework.DataAccess;

namespace Sage.DALRONO.RALNONO.Framework.BusinessLogic
{
    public class TransactionManagerFactory
    {
        #region Singleton Instance
        private static TransactionManagerFactory s_Instance;
        #endregion

        #region Fields
        /// <summary>
        /// Maps ManagedThreadId to that thread's TransactionManager; an entry is added the first
        /// time a thread asks, and nothing in this class removes it.
        /// </summary>
        private Hashtable m_ThreadSpecificManagers;
        #endregion

        #region Instance management (singleton)
        protected TransactionManagerFactory()
        {
            m_ThreadSpecificManagers = Hashtable.Synchronized(new Hashtable());
        }
        #endregion

        #region Threads and Transactions
        // Ensures that only one TransactionManager is created and associated with this thread
        public virtual TransactionManager ThreadSpecificTransactionManager()
        {
            TransactionManager transactionManager = null;

            // Each thread reads and adds only under its own id, so the Contains-then-Add pair
            // never competes with another thread for the same key.
            int threadId = Thread.CurrentThread.ManagedThreadId;
            if (m_ThreadSpecificManagers.Contains(threadId))
            {
                transactionManager
                    = m_ThreadSpecificManagers[threadId] as TransactionManager;
            }
            else
            {
                transactionManager = CreateTransactionManager();
                m_ThreadSpecificManagers.Add(threadId, transactionManager);
            }

            return transactionManager;

        }

        public virtual TransactionManager ThreadSpecificTransactionManager(DbOperationContext dbOperation)
        {
            TransactionManager transactionManager = null;

            int threadId = Thread.CurrentThread.ManagedThreadId;
            if (m_ThreadSpecificManagers.Contains(threadId))
            {
                transactionManager
                    = m_ThreadSpecificManagers[threadId] as TransactionManager;

                // If in a transaction, we cannot allow the setup of external DbOperaion
                if (transactionManager.InTransaction)
                {
                    // Replacing the operation context mid-transaction is refused, and the cached
                    // manager is left unchanged.
                    throw new InvalidOperationException("The current transaction manager is in a transaction and cannot be supplied a DbOperationContext");
                }

                // Outside a transaction the cached manager is reused and its context is replaced
                // by the supplied one.
                transactionManager.AssignDbOperation(dbOperation);

            }
            else
            {
                transactionManager = CreateTransactionManager();
                // A new manager gets the context before it is cached for this thread.
                transactionManager.AssignDbOperation(dbOperation);
                m_ThreadSpecificManagers.Add(threadId, transactionManager);
            }

            return transactionManager;

        }

        // Returns a handle to the TransactionManager that the Framework uses
        public virtual TransactionManager CreateTransactionManager()
        {
            // Subclasses override this to supply another manager type; both
            // ThreadSpecificTransactionManager overloads call it on a thread's first request.
            return new TransactionManager();
        }

        public static TransactionManager TransactionManagerWithExternalDbOperation(DbOperationContext dbOperation)
        {
            return Instance.ThreadSpecificTransactionManager(dbOperation);
        }
        #endregion

        #region Miscellaneous Methods
        /// <summary>
        /// Do not use this method. Its use is intended for testing only.
        /// Sets the singleton instance to the instance passed in.
        /// </summary>
        protected static void SetSingleton(TransactionManagerFactory instance)
        {
            s_Instance = instance;
        }

        /// <summary>
        /// Sets the singleton instance to null.
        /// </summary>
        public static void ClearSingleton()
        {
            // After clearing, the next Instance access builds a fresh default factory with an
            // empty table, so every thread then gets a new manager.
            s_Instance = null;
        }
        #endregion

        #region Properties
        public static TransactionManagerFactory Instance
        {
            get
            {
                // Created lazily on first access; a factory installed through SetSingleton is
                // returned instead.
                if (s_Instance == null)
                {
                    s_Instance = new TransactionManagerFactory();
                }

                return s_Instance;
            }
        }

        public static bool HasInstanceBeenSet
        {
            get
            {
                // Reports whether a factory exists without creating one, unlike Instance.
                return (s_Instance != null) ? true : false;
            }
        }

        public static TransactionManager TransactionManager
        {
            get
            {
                return Instance.ThreadSpecificTransactionManager();
            }
        }

        public static bool InTransaction
        {
            get
            {
                bool bInTrans = false;
                // Reading this property creates the factory and this thread's manager if they do
                // not exist yet; the null check only matters when a cached entry or an overridden
                // CreateTransactionManager yields null.
                TransactionManager transactionManager = TransactionManager;
                if (transactionManager != null)
                {
                    bInTrans = transactionManager.InTransaction;
                }
                return bInTrans;
            }
        }
        #endregion
    }
}
