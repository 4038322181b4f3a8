// Stand-in for the host accounting program's entity layer (LorriTo.Domain.Entities.Support): a record of
// one table of the company database as an entity of the framework (001). A read or write inside a running
// transaction goes through the transaction's connection.
using Sage.DALRONO.RALNONO.Framework.BusinessLogic;
using Sage.DALRONO.RALNONO.Framework.DataAccess;
using Sage.DALRONO.RALNONO.Framework.DataTypes;
using LorriTo.DataAccess.Support;

namespace LorriTo.Domain.Entities.Support
{
    public abstract class RowEntity<T> : Entity where T : RowDHO, new()
    {
        protected RowEntity()
        {
        }

        /// <summary>A record to load by its id.</summary>
        protected RowEntity(int id)
        {
            Row.lId = id;
        }

        protected T Row
        {
            get { return (T)DHO; }
        }

        protected override EntityDLO DLO
        {
            get { return RowDLO<T>.Instance; }
        }

        protected override EntityDHO CreateDHO()
        {
            return new T();
        }

        /// <summary>Takes the row a list loaded.</summary>
        internal void Attach(EntityDHO row)
        {
            DHO = row;
        }

        /// <summary>Loads the record of the id it was made with; false when there is none.</summary>
        public virtual bool Load()
        {
            return Load(Row.lId);
        }

        /// <summary>Loads the record of the id; false when there is none.</summary>
        public bool Load(int id)
        {
            if (id <= 0)
            {
                return false;
            }
            try
            {
                Load(new KeyInfo<int>(id));
                return true;
            }
            catch (RecordNotFoundException)
            {
                return false;
            }
        }

        /// <summary>Sets a column of the record the way the framework tracks a change.</summary>
        protected void Set<V>(string name, ref V field, V value)
        {
            PrePropertySet(name, field, value);
            field = value;
            PostPropertySet(name, value);
        }

        protected override void LoadHelper(KeyInfoBase keyInfo, DbOperationContext dbOperation)
        {
            PerformLoad(keyInfo, dbOperation);
        }

        protected override void SaveHelper(TableMergeRule mergeRule)
        {
            PerformSave(mergeRule);
        }

        protected override void DeleteHelper()
        {
            PerformDelete();
        }

        protected override DbOperationContext GetDefaultOperation(bool openConnection)
        {
            if (TransactionManagerFactory.InTransaction)
            {
                return TransactionManagerFactory.TransactionManager.CurrentDBOperation(null);
            }
            return base.GetDefaultOperation(openConnection);
        }

        protected override void DisposeDefaultOperation(DbOperationContext dbOperation)
        {
            if (!TransactionManagerFactory.InTransaction)
            {
                base.DisposeDefaultOperation(dbOperation);
            }
        }
    }
}
