// Stand-in for the host accounting program's Simply.Domain.Utility.SimplyTransactionManager: runs a method
// in one transaction on the company database through the framework's transaction manager (001). A method
// run while a transaction is already open joins it.
using Sage.DALRONO.RALNONO.Framework.BusinessLogic;
using Sage.DALRONO.RALNONO.Framework.DataAccess;

namespace Simply.Domain.Utility
{
    public class SimplyTransactionManager
    {
        public bool InTransaction
        {
            get { return TransactionManagerFactory.InTransaction; }
        }

        public void DoTransaction(TransactionMethod method)
        {
            DoTransaction(delegate(object param) { method(); }, null);
        }

        public void DoTransaction(TransactionMethodWithParam method, object param)
        {
            if (InTransaction)
            {
                method(param);
                return;
            }
            using (DbOperationContext operation = DbManager.Instance.GetOperationContext(true))
            {
                TransactionManagerFactory.TransactionManagerWithExternalDbOperation(operation).DoTransaction(method, param);
            }
        }

        public bool DoTransaction(BoolTransactionMethod method)
        {
            return DoTransaction(delegate(object param) { return method(); }, null);
        }

        public bool DoTransaction(BoolTransactionMethodWithParam method, object param)
        {
            if (InTransaction)
            {
                return method(param);
            }
            using (DbOperationContext operation = DbManager.Instance.GetOperationContext(true))
            {
                return TransactionManagerFactory.TransactionManagerWithExternalDbOperation(operation).DoTransaction(method, param);
            }
        }
    }
}
