using System;
using System.Collections;
using Sage.DALRONO.RALNONO.Framework.Common;
using Sage.DALRONO.RALNONO.Framework.Common.Collections;
using Sage.DALRONO.RALNONO.Framework.DataAccess;
using Sage.DALRONO.RALNONO.Framework.DataAccess.Collections;
using Sage.DALRONO.RALNONO.Framework.DataTypes;

namespace Sage.DALRONO.RALNONO.Framework.BusinessLogic.Collections
{
	/// <summary>
    /// Represents a collection of business entities that deriving classes can add business behavior to.  Includes
	/// logic for performing bulk insert, update, and delete operations, as well as validation.
	/// </summary>
    /// <typeparam name="T">The type used by the underlying collection of data handler objects (DHOs).</typeparam>
	public abstract class EntityList<T> : EntityList, IBasicList, IList, ICollection, IEnumerable, ICloneable
	{
		private static Logger S_Log;
		private EntityDHOList<T> m_dhos;
		private ArrayList m_entityList;
        private ArrayList m_deletedEntities;

        /// <summary>
        /// Represents a method that transforms a data handler object (DHO) into a business entity.
        /// </summary>
        /// <param name="dho">The data handler object (DHO) to transform.</param>
        /// <returns>A business entity created based on the data handler object (DHO).</returns>
        protected abstract Entity TransformDHO(EntityDHO dho);
        /// <summary>
        /// Gets the entity responsible for performing data access logic.
        /// </summary>
        protected abstract EntityDLO DLO { get; }

		/// <summary>
		/// Creates a new instance.
		/// </summary>
		public EntityList()
		{
			m_dhos = new EntityDHOList<T>();
            m_entityList = new ArrayList();
            m_deletedEntities = new ArrayList();
		}
		/// <summary>
		/// Creates a new instance based on an existing collecting of data handler objects (DHOs).
		/// </summary>
		/// <param name="dhos">The collection of DHOs representing the new collecting of entities.</param>
		public EntityList(EntityDHOList<T> dhos)
		{
			m_dhos = dhos;
			TransformDHOList();
            m_deletedEntities = new ArrayList();
		}
		private void TransformDHOList()
		{
			m_entityList = new ArrayList();

			foreach (EntityDHO dho in m_dhos)
			{
				Entity entity = TransformDHO(dho);

				m_entityList.Add(entity);
			}
		}
		/// <summary>
		/// Returns the number of elements contained in the collection.
		/// </summary>
		public int Count
		{
            get { return m_entityList.Count; }
		}
		/// <summary>
		/// Returns a value indicating whether or not the Entity is modified.
		/// </summary>
		/// <remarks>Returns true if any of the entities in the list are modified.</remarks>
		public bool IsModified
		{
            get
            {
                if(m_deletedEntities != null && m_deletedEntities.Count > 0)
                    return true;

                foreach(Entity e in m_entityList)
                {
                    if(e.IsModified || e.IsAdded)
                        return true;
                }
                return false;
            }
        }

		/// <summary>
        /// Returns the underlying type for the collection.
		/// </summary>
		protected ArrayList BaseList
		{
			get { return m_entityList; }
		}

		/// <summary>
		/// Provides a way for deriving classes to implement methods to load entities from the database.
		/// </summary>
		/// <param name="filter">An EntityFilter which specifies what entities to return from the data store.</param>
		protected virtual void LoadHelper(EntityFilter filter)
		{
			if(Log.IsInfoEnabled && Logger.IsCategoryEnabled(LogCategory.Business))
                Log.Info(LogCategory.Business, "Begin LoadAll");
			m_dhos = new EntityDHOList<T> ();
			m_dhos.Load(filter, DLO, GetDefaultOperation(true));
			m_entityList.Clear();
			m_deletedEntities.Clear();
			TransformDHOList();
			if(Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Business))
                Log.Debug(LogCategory.Business, "End LoadAll");
		}

		/// <summary>
		/// Provides a way for derived classes to access the raw objects used by the entity collection.
		/// </summary>
		/// <remarks>Note: changes to the DHOs returned by this property are not persisted back to the
		/// database.  Changes to these DHOs will be overwritten the next time the ExecuteHelper, LoadHelper,
		/// or Save method is called.  It is recommended that deriving classes prefetch references by joining
		/// them in these methods.
		/// </remarks>
		protected EntityDHOList<T> EntityDHOs
		{
			get { return m_dhos; }
		}

		/// <summary>
		/// Gets whether the collection contains deleted items.
		/// </summary>
		protected bool HasDeletedItems
		{
            get { return m_deletedEntities != null && m_deletedEntities.Count > 0; }
        }

        private ICollection DeletedKeys
        {
            get
            {
                System.Collections.Generic.List<KeyInfoBase> keys = new System.Collections.Generic.List<KeyInfoBase>();
                foreach(Entity e in m_deletedEntities)
                {
                    keys.Add(e.KeyAsBaseType);
                }
                return keys;
            }
        }
        protected static Logger ClassLogger
        {
            get
            {
                if(S_Log == null)
                    S_Log = new Logger(typeof(EntityDHOList<T>));
                return S_Log;
            }
        }
		/// <summary>
		/// Gets the Logger used to log messages from this class.
		/// </summary>
		protected virtual Logger Log
		{
			get { return ClassLogger; }
		}
		/// <summary>
		/// Loads a collection of Entity objects based on the specified filter.
		/// </summary>
		/// <param name="filter">EntityFilter specifying which entities to load.</param>
		/// <remarks>
		/// If filter is null, LoadAll is called.
		/// </remarks>
		public virtual void Load(EntityFilter filter)
		{
            if(filter == null)
                LoadAll();
			LoadHelper(filter);
		}
		/// <summary>
		/// Loads a collection of Entity objects from the database.
		/// </summary>
		public virtual void LoadAll()
		{
			LoadHelper(null);
		}

		/// <summary>
		/// Invoked when an object is successfully saved to a Database.
		/// This method typically is not called directly.
		/// </summary>
		public override void AcceptChanges()
		{
            m_deletedEntities.Clear();
			foreach(Entity e in m_entityList)
			{
				e.AcceptChanges();
			}
		}
		/// <summary>
		/// Invoked when an object is not saved to a Database.  Indicates
		/// that the object's properties should be returned to their state
		/// after the last call to AcceptChanges.
		/// </summary>
		public override void RejectChanges()
		{
			foreach(Entity e in m_entityList)
			{
				e.RejectChanges();
			}
		}
		/// <summary>
		/// Invoked to mark all objects as deleted.  This method is typically called to
		/// delete a collection of entities in a single batch operation.  To delete a single object,
		/// call the delete method on the specific Entity class.
		/// </summary>
		public void MarkAsDeleted()
		{
			foreach(Entity e in m_entityList)
			{
				m_deletedEntities.Add(e);
			}
			m_entityList.Clear();
		}
		/// <summary>
		/// Saves the collection and all objects in it to a data store.
		/// </summary>
		public virtual void Save()
		{
			bool startedTransaction = false;
            DbOperationContext oper;

			if(TransactionManagerFactory.InTransaction)
			{
				oper = TransactionManagerFactory.TransactionManager.CurrentDBOperation(this);
			}
			else
			{
				oper = GetDefaultOperation(true);
				oper.BeginTransaction();
				startedTransaction = true;
			}
			try
			{
				if(HasDeletedItems)
					DLO.DeleteKeys(DeletedKeys, oper);

                ArrayList modified = new ArrayList();
				foreach(Entity e in m_entityList)
				{
					if(e.IsDeleted)
						continue;
					if(e.IsAdded)
						e.SaveInternal(oper);
					else if(e.IsModified)
						modified.Add(e);
				}
				foreach(Entity e in modified)
				{
				    bool merge;
				    do
                    {
                        merge = false;
                        try
                        {
                            e.SaveInternal(oper);
                        }
                        catch(MergeRequiredException)
                        {
						    merge = true;
					    }
                    }while(merge);
				}
				if(startedTransaction)
				{
					oper.Commit();
                    AcceptChanges();
				}
			}
            catch
			{
				if(startedTransaction)
				{
				    try
				    {
						oper.Rollback();
				    }
				    catch(Exception ex)
				    {
                        if(Log.IsErrorEnabled && Logger.IsCategoryEnabled(LogCategory.Business))
                            Log.ErrorFormat(LogCategory.Business, "Exception caught rolling back transaction in EntityList1.Save: {0}", ex.ToString());
				    }
                }
				throw;
			}
			finally
			{
				if(startedTransaction)
					DisposeDefaultOperation(oper);
			}
		}
		/// <summary>
		/// Performs validation on all properties of all objects in the collection.
		/// </summary>
		/// <param name="problemList">The list that receives the problems found.</param>
		/// <returns>True if no problems were found.</returns>
		public bool Validate(ValidationProblemList problemList)
		{
			bool problemsFound = false;
			foreach(Entity e in m_entityList)
			{
				if(!e.Validate(problemList))
					problemsFound = true;
			}

			return !problemsFound;
		}

        /// <summary>
        /// Indicates whether the EntityCollection has the same type and set of entities as another object.
        /// </summary>
        /// <param name="obj">Specifies the object to compare to this instance.</param>
        /// <returns>True if entities are equal, otherwise false.</returns>
        /// <remarks>The equals operation only compares values in the entities, not the underlying DHOs.</remarks>
        public override bool Equals(object obj)
        {
            if(obj == null) return false;
            if(GetType() != obj.GetType()) return false;
            EntityList<T> cmp = obj as EntityList<T>;
            if(Count != cmp.Count) return false;
            for(int i = 0; i < Count; i++)
                if(!this.m_entityList[i].Equals(cmp.m_entityList[i]))
                    return false;
            return true;
        }

        /// <summary>
        /// Serves as a hash function for the current EntityCollection.
        /// </summary>
        /// <returns>The hash code.</returns>
        public override int GetHashCode()
        {
            return base.GetHashCode();
        }

        /// <summary>
        /// Resets the state of all entities in the collection to added.
        /// </summary>
        public virtual void ResetAsAdded()
        {
            foreach(Entity e in this)
            {
                e.ResetAsAdded();
            }
        }

        /// <summary>
        /// Gets a <see cref="DbOperationContext"/> object used to optimize the performance for multiple invocations to
        /// the underlying data access layer.  If transactions are being used, the <see cref="DbOperationContext"/>
        /// object will be scoped to the current transaction.
        /// </summary>
        /// <param name="openConnection">Indicates whether to immediately open a connection to the database.</param>
        /// <returns>A DbOperationContext object.</returns>
        protected virtual DbOperationContext GetDefaultOperation(bool openConnection)
        {
            return DbManager.Instance.GetOperationContext(openConnection);
        }
        /// <summary>
        /// Releases resources consumed by the DbOperationContext.
        /// </summary>
        /// <param name="dbOperation">A DbOperationContext object indicating the operation being disposed.</param>
        protected virtual void DisposeDefaultOperation(DbOperationContext dbOperation)
        {
            dbOperation.Dispose();
        }
        /// <summary>
        /// Adds an entity to the collection.
        /// </summary>
        /// <param name="value">An entity to add to the collection.</param>
        /// <returns>The index where the object was added.</returns>
        protected int Add(Entity value)
        {
            Helpers.CheckForNullReference(value, "value");
            if(value.IsDeleted)
                m_deletedEntities.Add(value);
            else
                m_entityList.Add(value);
            m_dhos.Add(value.DHO);
            return m_entityList.IndexOf(value);
        }

        /// <summary>
		/// Removes an entity from the collection.
		/// </summary>
		/// <param name="value">The entity to remove.</param>
        protected void Remove(Entity value)
        {
            Helpers.CheckForNullReference(value, "value");
            m_entityList.Remove(value);
            m_dhos.Remove(value.DHO);

        }
        /// <summary>
		/// Inserts an entity into the collection at the specified offset.
		/// </summary>
		/// <param name="index">The offset where the object should be inserted.</param>
		/// <param name="value">The object to insert.</param>
		protected void Insert(int index, Entity value)
        {
            m_entityList.Insert(index, value); 
            m_dhos.Insert(index, value.DHO);
        }

        /// <summary>
        /// Copies the elements of the underlying collection to an System.Array, starting at a particular System.Array index.
        /// </summary>
        /// <param name="array">The one-dimensional System.Array that is the destination of the elements copied</param>
        /// <param name="index">The zero-indexed index in array at which copying begins</param>
        public void CopyTo(Array array, int index)
        {
            Entity[] newarray = new Entity[Count];
            m_entityList.CopyTo(newarray, index);
            array = newarray;
        }
        /// <summary>
		/// Gets the 0 based index of the specified entity.
		/// </summary>
		/// <param name="entity">The entity to find.</param>
		/// <returns>The 0 based index of the entity, or -1 if it is not in the collection.</returns>
		protected int IndexOf(Entity entity)
        {
            return m_entityList.IndexOf(entity);
        }
        /// <summary>
		/// Determines whether an entity is in the collection.
		/// </summary>
		/// <param name="entity">The entity to find.</param>
		/// <returns>True if the entity is in the collection.</returns>
		protected bool Contains(Entity entity)
        {
            return m_entityList.Contains(entity);
        }
        /// <summary>
        /// Gets the entity in the collection with the specified key.
        /// </summary>
        /// <param name="key">The key of the entity to find.</param>
        /// <returns>The entity with the specified key, or null if it was not found.</returns>
        protected Entity GetByKey(KeyInfoBase key)
        {
            foreach(Entity e in m_entityList)
            {
                KeyInfoBase tempKey = e.KeyAsBaseType;
                if(key.Equals(tempKey))
                    return e;
            }

            return null;
        }
        /// <summary>
        /// Gets an enumerator that can be used to iterate through the objects in collection.
        /// </summary>
        /// <returns>A <see cref="System.Collections.IEnumerator"/> instance which can be used to iterate through the collection.</returns>
        public IEnumerator GetEnumerator()
        {
            return m_entityList.GetEnumerator();
        }
        /// <summary>
        /// Creates a new object that is a copy of the current instance.
        /// </summary>
        /// <returns>A new object that is a copy of this instance.</returns>
        public virtual object Clone()
        {
            EntityList<T> l = (EntityList<T>)Activator.CreateInstance(GetType());

            foreach(Entity e in m_entityList)
            {
                Entity copy = e.Clone() as Entity;
                l.m_entityList.Add(copy);
                l.m_dhos.Add(copy.DHO);
            }

            if(m_deletedEntities != null && m_deletedEntities.Count > 0)
            {
                foreach(Entity e in m_deletedEntities)
                {
                    l.m_deletedEntities.Add(e);
                    l.m_dhos.Add(e.DHO);
                }
            }
            return l;
        }
        /// <summary>
        /// Sorts the elements in the underlying collection using the specified comparer.
        /// </summary>
        /// <param name="comparer">The System.Collections.IComparer implementation to use when comparing elements</param>
        public void Sort(IComparer comparer)
        {
            m_entityList.Sort(comparer);
        }
        /// <summary>
        /// Removes a specified number of elements from the underlying collection.
        /// </summary>
        /// <param name="index">The offset of the item to start removing.</param>
        /// <param name="count">The number of elements to remove.</param>
        public void RemoveRange(int index, int count)
        {
            m_entityList.RemoveRange(index, count);
        }
        /// <summary>
        /// Adds the elements of the specified System.Collections.ICollection to the end of the collection.
        /// </summary>
        /// <param name="collection">The System.Collections.ICollection whose elements should be added to the end of the collection.</param>
        public void AddRange(IEnumerable collection)
        {
            m_entityList.AddRange((ICollection)collection);
        }
        /// <summary>
        /// Gets the element at the specified offset.
        /// </summary>
        /// <param name="index">The offset of the element.</param>
        /// <returns>The element at the offset.</returns>
        public object GetItemAtIndex(int index)
        {
            return m_entityList[index];
        }

        int IList.Add(object value)
        {
            return Add((Entity)value);
        }

        /// <summary>
        /// Removes all entities, deleted entities and DHOs from the collection.
        /// </summary>
        public virtual void Clear()
        {
            m_entityList.Clear();
            m_deletedEntities.Clear();
            m_dhos.Clear();
        }

        bool IList.Contains(object value)
        {
            return Contains((Entity)value);
        }

        int IList.IndexOf(object value)
        {
            return IndexOf((Entity)value);
        }

        void IList.Insert(int index, object value)
        {
            Insert(index, (Entity)value);
        }

        public bool IsFixedSize
        {
            get { return false; }
        }

        public bool IsReadOnly
        {
            get { return false; }
        }

        void IList.Remove(object value)
        {
            Remove((Entity)value);
        }

        /// <summary>
        /// Removes the entity and DHO at the specified offset.
        /// </summary>
        /// <param name="index">The offset of the item to remove.</param>
        public void RemoveAt(int index)
        {
            m_entityList.RemoveAt(index);
            m_dhos.RemoveAt(index);
        }

        object IList.this[int index]
        {
            get
            {
                return m_entityList[index];
            }
            set
            {
                m_entityList[index] = (Entity)value;
            }
        }

        public bool IsSynchronized
        {
            get { throw new Exception("The method or operation is not implemented."); }
        }

        public object SyncRoot
        {
            get { throw new Exception("The method or operation is not implemented."); }
        }
    }
}
