// Stand-in for the host accounting program's entity layer (LorriTo.Domain.Entities.Support): the records of
// one table that a filter selects, as an entity list of the framework (001). A load inside a running
// transaction goes through the transaction's connection; any other load closes its connection after.
using System.Collections;
using System.Collections.Generic;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic.Collections;
using Sage.DALRONO.RALNONO.Framework.Common;
using Sage.DALRONO.RALNONO.Framework.DataAccess;
using LorriTo.DataAccess.Support;

namespace LorriTo.Domain.Entities.Support
{
    public abstract class RowEntityList<E, T> : EntityList<T>, IEnumerable<E>
        where E : RowEntity<T>, new()
        where T : RowDHO, new()
    {
        private List<DbOperationContext> m_opened = new List<DbOperationContext>();

        protected override EntityDLO DLO
        {
            get { return RowDLO<T>.Instance; }
        }

        protected override Entity TransformDHO(EntityDHO dho)
        {
            E entity = new E();
            entity.Attach(dho);
            return entity;
        }

        public E this[int index]
        {
            get { return (E)GetItemAtIndex(index); }
        }

        public void Add(E entity)
        {
            base.Add(entity);
        }

        /// <summary>Loads the records the filter selects (all of them for a plain EntityFilter).</summary>
        public override void Load(EntityFilter filter)
        {
            try
            {
                base.Load(filter ?? new EntityFilter());
            }
            finally
            {
                foreach (DbOperationContext operation in m_opened)
                {
                    operation.Dispose();
                }
                m_opened.Clear();
            }
        }

        public override void LoadAll()
        {
            Load(new EntityFilter());
        }

        protected override DbOperationContext GetDefaultOperation(bool openConnection)
        {
            if (TransactionManagerFactory.InTransaction)
            {
                return TransactionManagerFactory.TransactionManager.CurrentDBOperation(null);
            }
            DbOperationContext operation = base.GetDefaultOperation(openConnection);
            m_opened.Add(operation);
            return operation;
        }

        protected override void DisposeDefaultOperation(DbOperationContext dbOperation)
        {
            if (!TransactionManagerFactory.InTransaction)
            {
                m_opened.Remove(dbOperation);
                base.DisposeDefaultOperation(dbOperation);
            }
        }

        IEnumerator<E> IEnumerable<E>.GetEnumerator()
        {
            foreach (object entity in this)
            {
                yield return (E)entity;
            }
        }
    }
}
