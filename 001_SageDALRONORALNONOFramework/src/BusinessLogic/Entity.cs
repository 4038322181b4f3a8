using System;
using System.Collections;
using System.Diagnostics;
using System.Reflection;
using System.Security;
using Sage.DALRONO.RALNONO.Framework.Common;
using Sage.DALRONO.RALNONO.Framework.DataAccess;
using Sage.DALRONO.RALNONO.Framework.DataTypes;

namespace Sage.DALRONO.RALNONO.Framework.BusinessLogic
{
	/// <summary>
	/// An entity is the most abstract form of a business object.
	/// </summary>
	public abstract class Entity : ValidatingComponent
	{
		#region Member Variables

		private SafeDelegate m_deletedEventHandler;
		private SafeDelegate m_markAsDeletedEventHandler;
		private SafeDelegate m_loadedEventHandler;
		private SafeDelegate m_savedEventHandler;
		private static Hashtable s_StaticSavedEventHandlers;
		private static Hashtable s_StaticDeletedEventHandlers;
		protected EntityDHO m_dho;
		protected TableMergeRule m_mergeRule;
		#endregion

		#region Constructors
		/// <summary>
		/// Constructor
		/// </summary>
		protected internal Entity()
		{
		}
		#endregion

		#region Public Properties
		/// <summary>
		/// The KeyInfo value that refers to this object. This provides a uniform approach to
		/// object identification. Implementors are required to return any composition of the object
		/// identifier such that a collection can serialize it or derived objects can expose the
		/// field(s) specific to their implementation.
		/// </summary>
		public KeyInfoBase KeyAsBaseType
		{
			get { return this.DHO.Key; }
		}

		/// <summary>
		/// This property gets the revision for this object.
		/// </summary>
		public Revision Revision
		{
			[DebuggerStepThrough]
			get { return this.DHO.Revision; }
		}

		#endregion

		#region Protected Properties

		/// <summary>
		/// The DHO for this object
		/// </summary>
		protected internal override EntityDHO DHO
		{
			[DebuggerStepThrough]
			get
			{
				if (m_dho == null)
				{
					m_dho = CreateDHO();
				}
				return m_dho;
			}
			set
			{
				if (!object.ReferenceEquals(m_dho, value))
				{
					if (value == null)
						DetachFromDataSource();
					else
						AttachToDataSource(value);
				}
			}
		}

		/// <summary>
		/// Get the DLO for this Entity
		/// </summary>
		protected internal abstract EntityDLO DLO
		{
			get;
		}

		#endregion

		#region Public Properties

		/// <summary>
		/// Indicates if any properties of this object have been modified since the last save or load
		/// </summary>
		public override bool IsModified
		{
			get
			{
				if (TrackChanges)
					return base.IsModified;
				return this.DHO.IsModified;
			}
		}
		/// <summary>
		/// Indicates whether or not change tracking is enabled.  If it is being tracked, you should use this.IsModified.  If not, you should use this.DHO.IsModified.
		/// </summary>
		public override bool TrackChanges
		{
			get { return m_trackChanges; }
			set { m_trackChanges = value; }
		}
		/// <summary>
		/// Indicates the last save or load operation did not result in modifications to any of the properties of the object
		/// </summary>
		public bool IsUnchanged
		{
			[DebuggerStepThrough]
			get { return this.DHO.IsUnchanged; }
		}
		/// <summary>
		/// Indicates whether this object has been marked as newly created and not yet persisted
		/// </summary>
		public bool IsAdded
		{
			[DebuggerStepThrough]
			get { return this.DHO.IsAdded; }
		}
		/// <summary>
		/// Indicates if this object has been marked as having been physically deleted
		/// </summary>
		public bool IsDeleted
		{
			[DebuggerStepThrough]
			get { return this.DHO.IsDeleted; }
		}
		/// <summary>
		/// Indicates if this object requires a transaction to complete its write operations
		/// </summary>
		public virtual bool RequiresATransaction
		{
			[DebuggerStepThrough]
			get { return true; }
			set { }
		}
		/// <summary>
		/// Merge rule to be used in case if any save operation is affected by a concurrency save operation
		/// </summary>
		public TableMergeRule MergeRule
		{
			get { return m_mergeRule; }
			set
			{
				m_mergeRule = value;
				if (m_mergeRule != TableMergeRule.None)
					this.TrackChanges = true;
				this.DLO.MergeRule = m_mergeRule;
			}
		}
		#endregion

		#region Public Events

		/// <summary>
		/// Occurs just after this object is deleted from the database
		/// </summary>
		public event DeletedEventHandler Deleted
		{
			add
			{
				m_deletedEventHandler = SafeDelegate.CombineUnique(m_deletedEventHandler, value) as SafeDelegate;
			}
			remove
			{
				m_deletedEventHandler = SafeDelegate.Remove(m_deletedEventHandler, value) as SafeDelegate;
			}
		}
		/// <summary>
		/// The OnDeleted event will be raised just after this object is
		/// deleted from the database.
		/// </summary>
		protected virtual void OnDeleted(KeyInfoBase key, BatchSequence sequence)
		{
			if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.EntityLifetime))
			{
				Log.DebugFormat(LogCategory.EntityLifetime, "Raising Deleted event for {0}", this);
			}

			if (m_deletedEventHandler != null)
			{
#pragma warning disable CS0618 // Type or member is obsolete
                Type entityType = this.GetType();
#pragma warning restore CS0618 // Type or member is obsolete
                m_deletedEventHandler.InvokeSafe(this, new DeletedEventArgs(key, entityType.Name, entityType.FullName, sequence));
			}
#pragma warning disable CS0618 // Type or member is obsolete
            OnStaticDeletedEvent(key, sequence);
#pragma warning restore CS0618 // Type or member is obsolete
		}
		/// <summary>
		/// Occurs right after an object has been marked as deleted
		/// </summary>
		public event EventHandler MarkedAsDeleted
		{
			add
			{
				m_markAsDeletedEventHandler = SafeDelegate.CombineUnique(m_markAsDeletedEventHandler, value) as SafeDelegate;
			}
			remove
			{
				m_markAsDeletedEventHandler = SafeDelegate.Remove(m_markAsDeletedEventHandler, value) as SafeDelegate;
			}
		}
		/// <summary>
		/// The OnMarkedAsDeleted event will be raised after this object is marked as deleted
		/// </summary>
		protected virtual void OnMarkedAsDeleted()
		{
			if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.EntityLifetime))
			{
				Log.DebugFormat(LogCategory.EntityLifetime, "Raising MarkedAsDeleted event for {0}", this);
			}

			if (m_markAsDeletedEventHandler != null)
			{
#pragma warning disable CS0618 // Type or member is obsolete
                Type entityType = this.GetType();
#pragma warning restore CS0618 // Type or member is obsolete
                m_markAsDeletedEventHandler.InvokeSafe(this, EventArgs.Empty);
			}

		}
		/// <summary>
		/// Occurs just after this object is loaded from the database
		/// </summary>
		public event LoadedEventHandler Loaded
		{
			add
			{
				m_loadedEventHandler = SafeDelegate.CombineUnique(m_loadedEventHandler, value) as SafeDelegate;
			}
			remove
			{
				m_loadedEventHandler = SafeDelegate.Remove(m_loadedEventHandler, value) as SafeDelegate;
			}
		}
		/// <summary>
		/// The OnLoaded event will be raised to indicate this object
		/// has just been loaded.
		/// </summary>
		protected void OnLoaded()
		{
			if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.EntityLifetime))
			{
				Log.DebugFormat(LogCategory.EntityLifetime, "Raising Loaded event for {0}", this);
			}

			if (m_loadedEventHandler != null)
			{
				m_loadedEventHandler.InvokeSafe(this, new LoadedEventArgs(this));
			}
		}

		/// <summary>
		/// Occurs just after this object is persisted to the database
		/// </summary>
		public event SavedEventHandler Saved
		{
			add
			{
				m_savedEventHandler = SafeDelegate.CombineUnique(m_savedEventHandler, value) as SafeDelegate;
			}
			remove
			{
				m_savedEventHandler = SafeDelegate.Remove(m_savedEventHandler, value) as SafeDelegate;
			}
		}
		/// <summary>
		/// The OnSaved event will be raised to inidicate this object
		/// has just been persisted to the database.
		/// </summary>
		protected virtual void OnSaved(BatchSequence sequence)
		{
			if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.EntityLifetime))
			{
				Log.DebugFormat(LogCategory.EntityLifetime, "Raising Saved event for {0}", this);
			}
			
			SafeDelegate eventHandler = m_savedEventHandler;
			object[] args = null;

			if (eventHandler != null)
			{
#pragma warning disable CS0618 // Type or member is obsolete
                eventHandler.InvokeSafe(this, new SavedEventArgs(this.IsAdded, this, sequence));
#pragma warning restore CS0618 // Type or member is obsolete
			}
#pragma warning disable CS0618 // Type or member is obsolete
            this.OnStaticSavedEvent(args);
#pragma warning restore CS0618 // Type or member is obsolete
		}

		#region Handling of static saved events

		private static Hashtable StaticSavedEventHandlers
		{
			get
			{
				if (s_StaticSavedEventHandlers == null)
				{
					s_StaticSavedEventHandlers = new Hashtable();
				}
				return s_StaticSavedEventHandlers;
			}
		}

		protected static bool HasStaticSavedEventHandler(Type entityType)
		{
			return StaticSavedEventHandlers[entityType] != null;
		}

		protected static void AddStaticSavedEventHandler(SavedEventHandler handler, Type entityType)
		{
			StaticSavedEventHandlers[entityType] = SafeDelegate.CombineUnique(StaticSavedEventHandlers[entityType] as SafeDelegate, handler);
		}

		protected static void RemoveStaticSavedEventHandler(SavedEventHandler handler, Type entityType)
		{
			StaticSavedEventHandlers[entityType] = SafeDelegate.Remove(StaticSavedEventHandlers[entityType] as SafeDelegate, handler);
		}

		protected void OnStaticSavedEvent()
		{
			if (s_StaticSavedEventHandlers != null)
			{
				// Generate the event arguments
#pragma warning disable CS0618 // Type or member is obsolete
                object[] args = new object[2] { this, new SavedEventArgs(this.IsAdded, this, BatchSequence.None) };
#pragma warning restore CS0618 // Type or member is obsolete
                this.OnStaticSavedEvent(args);
			}
		}

		protected void OnStaticSavedEvent(object[] args)
		{
			if (args == null)
			{
				OnStaticSavedEvent();
				return;
			}

			if (s_StaticSavedEventHandlers != null)
			{

#pragma warning disable CS0618 // Type or member is obsolete
                Type entityType = this.GetType();
#pragma warning restore CS0618 // Type or member is obsolete
                if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.EntityLifetime))
				{
#pragma warning disable CS0618 // Type or member is obsolete
                    Log.DebugFormat(LogCategory.EntityLifetime, "Raising static Saved event for {0}", entityType.ToString());
#pragma warning restore CS0618 // Type or member is obsolete
                }


				// Find the delegate to call (if there is one)
				SafeDelegate saveEventDelegate = s_StaticSavedEventHandlers[entityType] as SafeDelegate;
				if (saveEventDelegate != null)
				{
					saveEventDelegate.InvokeSafe(args);
				}
			}
		}

		protected static void OnStaticSavedEvent(Type type, bool wasAdded, KeyInfoBase key, BatchSequence sequence)
		{
			if (s_StaticSavedEventHandlers != null)
			{
				if (Logger.GlobalLog.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.EntityLifetime))
				{
					Logger.GlobalLog.DebugFormat(LogCategory.EntityLifetime, "Raising entityless static Saved event for {0}", type.ToString());
				}

				// Find the delegate to call (if there is one)
				SafeDelegate saveEventDelegate = s_StaticSavedEventHandlers[type] as SafeDelegate;
				if (saveEventDelegate != null)
				{
					object[] args = new object[2] { null, new SavedEventArgs(wasAdded, key, type.Name, type.FullName, sequence) };
					saveEventDelegate.InvokeSafe(args);
				}
			}
		}

		#endregion Handling of static save events

		#region Handling of static deleted events

		private static Hashtable StaticDeletedEventHandlers
		{
			get
			{
				if (s_StaticDeletedEventHandlers == null)
				{
					s_StaticDeletedEventHandlers = new Hashtable();
				}
				return s_StaticDeletedEventHandlers;
			}
		}

		protected static bool HasStaticDeletedEventHandler(Type entityType)
		{
			return StaticDeletedEventHandlers[entityType] != null;
		}

		protected static void AddStaticDeletedEventHandler(DeletedEventHandler handler, Type entityType)
		{
			StaticDeletedEventHandlers[entityType] = SafeDelegate.CombineUnique(StaticDeletedEventHandlers[entityType] as SafeDelegate, handler);
		}

		protected static void RemoveStaticDeletedEventHandler(DeletedEventHandler handler, Type entityType)
		{
			StaticDeletedEventHandlers[entityType] = SafeDelegate.Remove(StaticDeletedEventHandlers[entityType] as SafeDelegate, handler);
		}

		protected void OnStaticDeletedEvent(KeyInfoBase key, BatchSequence sequence)
		{
			if (s_StaticDeletedEventHandlers != null)
			{
#pragma warning disable CS0618 // Type or member is obsolete
                Type entityType = this.GetType();
#pragma warning restore CS0618 // Type or member is obsolete
                if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.EntityLifetime))
				{
					Log.DebugFormat(LogCategory.EntityLifetime, "Raising static Deleted event for {0}", entityType.Name);
				}

				// Find the delegate to call (if there is one)
				SafeDelegate deleteEventDelegate = s_StaticDeletedEventHandlers[entityType] as SafeDelegate;
				if (deleteEventDelegate != null)
				{
					deleteEventDelegate.InvokeSafe(this, new DeletedEventArgs(key, entityType.Name, entityType.FullName, sequence));
				}
			}
		}

		protected static void OnStaticDeletedEvent(Type type, KeyInfoBase key, BatchSequence sequence)
		{
			if (s_StaticDeletedEventHandlers != null)
			{
				if (Logger.GlobalLog.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.EntityLifetime))
				{
					Logger.GlobalLog.DebugFormat(LogCategory.EntityLifetime, "Raising entityless static Deleted event for {0}", type.ToString());
				}

				// Find the delegate to call (if there is one)
				SafeDelegate deleteEventDelegate = s_StaticDeletedEventHandlers[type] as SafeDelegate;
				if (deleteEventDelegate != null)
				{
					object[] args = new object[2] { null, new DeletedEventArgs(key, type.Name, type.FullName, sequence) };
					deleteEventDelegate.InvokeSafe(args);
				}
			}
		}

		#endregion Handling of static deleted events
		
		#endregion Public Events

		#region Protected Methods

		/// <summary>
		/// Creates the DHO specific to this object
		/// </summary>
		/// <returns>the data holder object</returns>
		protected abstract EntityDHO CreateDHO();

		/// <summary>
		/// Returns the operation for this Entity. Override this if you want
		/// to provide different operation code for this Entity.
		/// </summary>
		protected virtual DbOperationContext GetDefaultOperation(bool openConnection)
		{
			return DbManager.Instance.GetOperationContext(true);
		}

		/// <summary>
		/// Dispose the DbOperationContext. Override if you want to provide different 
		/// disposal code for this Entity.
		/// </summary>
		/// <param name="dbOperation"></param>
		protected virtual void DisposeDefaultOperation(DbOperationContext dbOperation)
		{
			dbOperation.Dispose();
		}

		/// <summary>
		/// Deletes the object from the database. Note that once deleted you will be unable to save this object.
		/// </summary>
		protected internal virtual void DeleteInternal(DbOperationContext dbOperation)
		{
			this.DLO.Delete(this.DHO.Key, dbOperation);
		}

		/// <summary>
		/// Loads an object from the database.  LoadDefaults will be called on all loadable properties prior to retrieval of data
		/// </summary>
		protected internal virtual void LoadInternal(KeyInfoBase keyInfo, DbOperationContext dbOperation)
		{
			this.DHO = this.DLO.Load(keyInfo, dbOperation);
			this.ClearChangeList();
		}

		/// <summary>
		/// Saves the object to the database.
		/// </summary>
		protected internal virtual void SaveInternal(TableMergeRule mergeRule, DbOperationContext dbOperation)
		{
			try
			{

				DLO.Save(mergeRule, ref m_dho, dbOperation);
			}
			catch (MergeRequiredException e)
			{
				if (mergeRule == TableMergeRule.None || e.InnerException is RecordNotFoundException)
				{
					ConcurrencyException me = new ConcurrencyException(e.Message, e.InnerException);
					if (e.Data != null && e.Data.Count > 0)
					{
						foreach (DictionaryEntry de in e.Data)
						{
							me.Data.Add(de.Key, de.Value);

						}
					}
					throw me;

				}
				// Create the new entity that represents the current state
				// of the database.
				Entity newEntity = NewBasedOnCurrent();
				if (newEntity != null)
				{
					// Merge the changes we need to make into the entity
					// that reflects the current state of the database.
					try
					{
						this.Merge(newEntity, false);
					}
					catch (MergePropertyException mpe)
					{
						if (Log.IsInfoEnabled && Logger.IsCategoryEnabled(LogCategory.ObjectModel))
						{
							Log.InfoFormat(LogCategory.ObjectModel, "Conflict in " + this.ToString() + "cannot be merged!", this);
						}

						ConcurrencyException ce = new ConcurrencyException("Conflict in " + this.ToString() + " cannot be merged!", mpe);
						if (e.Data != null && e.Data.Count > 0)
						{
							foreach (DictionaryEntry de in e.Data)
							{
								ce.Data.Add(de.Key, de.Value);

							}
						}
						throw ce;
					}

					// Grab the revision from the new entity as we will
					// be using it for the current instance.  This will
					// ensure we have a valid revision.
					this.DHO.Revision = newEntity.DHO.Revision;


					// Rethrow the merge required exception which the
					// caller will catch and know to call save again.
					throw;
				}

				ConcurrencyException de2 = new ConcurrencyException(e.Message, e.InnerException);
				if (e.Data != null && e.Data.Count > 0)
				{
					foreach (DictionaryEntry de in e.Data)
					{
						de2.Data.Add(de.Key, de.Value);

					}
				}
				throw de2;
			}
		}

		protected internal void SaveInternal(DbOperationContext dbOperation)
		{
			this.SaveInternal(MergeRule, dbOperation);
		}
		
		/// <summary>
		/// Locks this object in the database.
		/// </summary>
		/// <returns>whether or not the lock was obtained</returns>
		protected internal virtual bool LockInternal(DbOperationContext dbOperation)
		{
			DLO.Lock(DHO, dbOperation);
			return true;
		}

		/// <summary>
		/// Locks this object in the database.
		/// </summary>
		/// <returns>whether or not the lock was obtained</returns>
		protected internal virtual bool LockAndCheckConcurrencyInternal(DbOperationContext dbOperation)
		{
			DLO.Lock(DHO, dbOperation);
			return true;
		}

		#region Protected and Internal Methods

		/// <summary>
		/// Attaches an Entity to a DHO.  This method is used in conjunction with DetachFromDataSource and
		/// allows an Entity to be used with a different DHO
		/// </summary>
		/// <param name="dho"></param>
		protected virtual void AttachToDataSource(EntityDHO dho)
		{
			if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.ObjectModel))
			{
				Log.Debug(LogCategory.ObjectModel, "Attaching to new DHO");
			}
			SetDHO(dho);
		}

		/// <summary>
		/// Detaches an Entity from a DHO.  This method is used in conjunction with AttachToDataSource and
		/// allows an Entity to be used with a different DHO
		/// </summary>
		protected virtual void DetachFromDataSource()
		{
			if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.ObjectModel))
			{
				Log.Debug(LogCategory.ObjectModel, "Detaching from DHO");
			}
			SetDHO(null);
		}

		protected void SetDHO(EntityDHO dho)
		{
			m_dho = dho;
		}

		/// <summary>
		/// This method is used to copy non-DHO fields within any child collections or properties that are part of the entity to the target entity.
		/// </summary>
		/// <param name="target">the entity to which to copy.  Note, the non-DHO fields in this entity will be overwritten.</param>
		protected virtual void CopyNonDHOFieldsInChildrenTo(object target)
		{
		}
		#endregion

		#region Protected Internal Methods
		/// <summary>
		/// Marks this object as being modified when no property has actually been changed
		/// </summary>
		protected internal override void MarkAsDirty()
		{
			if (!this.DHO.IsModified)
			{
				this.DHO.IsModified = true;
				this.SendModifiedPropertyChangedEvents();
			}
		}
		#endregion

		#endregion

		#region Public Methods
		/// <summary>
		/// A String representation of the object
		/// </summary>
		/// <returns>the string</returns>
		public override string ToString()
		{
#pragma warning disable CS0618 // Type or member is obsolete
            return string.Format("{0}({1})", this.GetType().Name, this.KeyAsBaseType.ToString());
#pragma warning restore CS0618 // Type or member is obsolete
        }
		/// <summary>
		/// When implemented, this method creates a new object that is a copy of the current instance.
		/// </summary>
		/// <returns></returns>
		public override object Clone()
		{
#pragma warning disable CS0618 // Type or member is obsolete
            Entity cloneEntity = (Entity)Activator.CreateInstance(this.GetType());
#pragma warning restore CS0618 // Type or member is obsolete
            cloneEntity.SetDHO((EntityDHO)this.DHO.Clone());
			CopyNonDHOFieldsTo(cloneEntity);
			return cloneEntity;
		}

		/// <summary>
		/// This method copies all non-Data related fields from this entity to another.
		/// See <see cref="CopyNonDHOFieldsInChildrenTo"/> to copy fields within child properties or collections.
		/// </summary>
		/// <param name="target">the entity to copy to.  Note, non-DHO fields in this entity will be overwritten.</param>
		public virtual void CopyNonDHOFieldsTo(object target)
		{
			Entity targetEntity = target as Entity;

			if (targetEntity == null)
			{
				throw new ArgumentException("Parameter Target is null", "target");
			}

			targetEntity.m_mergeRule = m_mergeRule;
			targetEntity.m_trackChanges = m_trackChanges;

			if (TrackChanges)
			{
				targetEntity.CopyChangeListFrom(this);
			}
			CopyNonDHOFieldsInChildrenTo(target);
		}

		/// <summary>
		/// This method verifies that the entity exist
		/// </summary>
		/// <param name="key">the object id</param>
		/// <returns>true if the entity exists, otherwise false</returns>
		public virtual bool DoesEntityExist(KeyInfoBase key)
		{
			return DoesEntityExist(key, DLO);
		}
		#endregion

		#region Persistence APIs

		/// <summary>
		/// Checks to see if the current user has permissions to perform the given operation
		/// </summary>
		/// <param name="operation">the required operation</param>
		protected virtual void CheckSecurity(SecurityOperation operation)
		{
			if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.ObjectModel))
			{
				Log.DebugFormat(LogCategory.ObjectModel, "Checking security for {0} operation", operation.ToString());
			}
		}

		/// <summary>
		/// Marks this object as having been deleted.
		/// </summary>
		public virtual void MarkAsDeleted()
		{
			if (this.IsAdded)
			{
				throw new InvalidOperationException("You cannot mark an unpersisted object as deleted");
			}

			this.DHO.IsDeleted = true;
			OnMarkedAsDeleted();
		}

		/// <summary>
		/// Marks the object as being modified so that it will be saved.
		/// </summary>
		public virtual void MarkAsModified()
		{
		}

		protected virtual void DeleteHelper()
		{
		}

		/// <summary>
		/// Deletes the object from the database. Note that once deleted you will be unable to save this object.
		/// </summary>
		public virtual void Delete()
		{
			DeleteHelper();
		}

		/// <summary>
		/// Sets the default database connection information.
		/// </summary>
		public static void SetDatabaseInformation(string server, string database, string user, string password)
		{
			DbManager.Instance.SetDefaultDatabase(new ConnectionParameters(server, database, user, password));
		}

		public virtual void PerformDelete()
		{
			if (Log.IsInfoEnabled && Logger.IsCategoryEnabled(LogCategory.ObjectModel))
			{
				Log.InfoFormat(LogCategory.ObjectModel, "Deleting {0}", this);
			}

			CheckSecurity(SecurityOperation.Delete);

			// If this is a new object and hasn't been persisted, return right away
			if (IsAdded)
			{
				throw new InvalidOperationException("You delete a newly created entity");
			}

			bool wasSuccessful = false;
			TransactionManager transManager = null;
			bool disposeOperation = false;
			BeginWriteOperation();
			try
			{
				using (AutoBlock block = new AutoBlock(this))
				{
					DbOperationContext dbOperation = null;
					try
					{
						if (TransactionManagerFactory.InTransaction)
						{
							dbOperation = TransactionManagerFactory.TransactionManager.CurrentDBOperation(this);
						}
						else if (RequiresATransaction)
						{
							transManager = TransactionManagerFactory.TransactionManager;
							dbOperation = GetDefaultOperation(true);
							disposeOperation = true;
							transManager.AssignDbOperation(dbOperation);
							transManager.BeginTransaction();
						}
						else
						{
							dbOperation = GetDefaultOperation(true);
							disposeOperation = true;
						}
						DeleteInternal(dbOperation);
						if (transManager != null)
						{
							transManager.Commit();
						}
						DHO.IsDeleted = true;
						wasSuccessful = true;
					}
					catch (Exception e)
					{
						if (transManager != null)
						{
							transManager.Rollback();
							transManager.RejectChanges();
						}
						if (Log.IsErrorEnabled && Logger.IsCategoryEnabled(LogCategory.ObjectModel))
						{
							Log.ErrorFormat(LogCategory.ObjectModel, "Exception caught while deleting: {0}", e.ToString());
						}
						throw;
					}
					finally
					{
						if (transManager != null)
						{
							transManager.Close();
						}

						if (disposeOperation)
						{
							DisposeDefaultOperation(dbOperation);
						}
					}
				}
				if (transManager != null)
				{
					transManager.AcceptChanges();
				}
				if (disposeOperation)
				{
					// If we weren't using the server transaction,
					// then we went to the database
					AcceptChanges();
				}
			}
			finally
			{
				EndWriteOperation(wasSuccessful);
			}
		}
		protected virtual void LoadHelper(KeyInfoBase keyInfo, DbOperationContext dbOperation)
		{
		}

		/// <summary>
		/// Loads an object from the database.
		/// </summary>
		/// <param name="keyInfo">the key used to denote the object</param>
		protected virtual void Load(KeyInfoBase keyInfo)
		{
			DbOperationContext dbOperation = null;
			try
			{
				dbOperation = GetDefaultOperation(true);
				Load(keyInfo, dbOperation);
			}
			finally
			{
				DisposeDefaultOperation(dbOperation);
			}
		}

		protected internal void Load(KeyInfoBase keyInfo, DbOperationContext dbOperation)
		{
			LoadHelper(keyInfo, dbOperation);
		}

		protected void PerformLoad(KeyInfoBase keyInfo, DbOperationContext dbOperation)
		{
			if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.ObjectModel))
			{
				Log.DebugFormat(LogCategory.ObjectModel, "Loading entity {0} with key {1}", this.GetType().Name, keyInfo);
			}

			CheckSecurity(SecurityOperation.Load);
			using (new AutoBlock(this))
			{
				try
				{
					LoadInternal(keyInfo, dbOperation);
				}
				catch (Exception e)
				{
					if (Log.IsErrorEnabled && Logger.IsCategoryEnabled(LogCategory.ObjectModel))
					{
						Log.ErrorFormat(LogCategory.ObjectModel, "Exception caught while loading: {0}", e.ToString());
					}
					throw;
				}

			}
			OnLoaded();
		}

		/// <summary>
		/// Preps the object to perform writes to the database
		/// </summary>
		public virtual void BeginWriteOperation()
		{
		}

		/// <summary>
		/// Ends the state of object preparation for writing to the database
		/// </summary>
		/// <param name="wasSuccessful">whether or not the save was successful</param>
		public virtual void EndWriteOperation(bool wasSuccessful)
		{
		}
		protected virtual void SaveHelper(TableMergeRule mergeRule)
		{
		}

		/// <summary>
		/// Saves the object to the database.
		/// </summary>
		public virtual void Save()
		{
			SaveHelper(MergeRule);
		}
		/// <summary>
		/// Saves the object to the database.
		/// </summary>
		public virtual void Save(TableMergeRule mergeRule)
		{
			SaveHelper(mergeRule);
		}
		protected void PerformSave()
		{
			PerformSave(MergeRule);
		}

		protected void PerformSave(TableMergeRule mergeRule)
		{
			if (Log.IsInfoEnabled && Logger.IsCategoryEnabled(LogCategory.ObjectModel))
			{
				Log.InfoFormat(LogCategory.ObjectModel, "Saving {0}", this);
			}
			if (IsDeleted)
			{
				if (Log.IsErrorEnabled && Logger.IsCategoryEnabled(LogCategory.ObjectModel))
				{
					Log.Error(LogCategory.ObjectModel, "Trying to save a deleted object");
				}
				throw new InvalidOperationException("You cannot save an object that has been marked for delete");
			}
			CheckSecurity(SecurityOperation.Save);

			// If this is a new object and hasn't been modified, return right away
			if (IsAdded || IsModified)
			{
				Validate();
				bool wasSuccessful = false;
				TransactionManager transManager = null;
				bool disposeOperation = false;

				BeginWriteOperation();
				try
				{
					using (AutoBlock block = new AutoBlock(this))
					{
						DbOperationContext dbOperation = null;
						try
						{
							if (TransactionManagerFactory.InTransaction)
							{
								dbOperation = TransactionManagerFactory.TransactionManager.CurrentDBOperation(this);
							}
							else if (RequiresATransaction)
							{
								transManager = TransactionManagerFactory.TransactionManager;
								dbOperation = GetDefaultOperation(true);
								disposeOperation = true;
								transManager.AssignDbOperation(dbOperation);
								transManager.BeginTransaction();
							}
							else
							{
								dbOperation = GetDefaultOperation(true);
								disposeOperation = true;
							}



							bool mergeRequired;
							do
							{
								mergeRequired = false;
								try
								{
#pragma warning disable CS0618 // Type or member is obsolete
                                    this.SaveInternal(mergeRule, dbOperation);
#pragma warning restore CS0618 // Type or member is obsolete
                                }
								catch (MergeRequiredException)
								{
									mergeRequired = true;
								}
							}
							while (mergeRequired);
							if (transManager != null)
							{
								transManager.Commit();
							}
							wasSuccessful = true;
						}
						catch (Exception e)
						{
							if (Log.IsErrorEnabled && Logger.IsCategoryEnabled(LogCategory.ObjectModel))
							{
								Log.ErrorFormat(LogCategory.ObjectModel, "Error during save: {0}", e.ToString());
							}
							if (transManager != null)
							{
								transManager.Rollback();
								transManager.RejectChanges();
							}
							EndWriteOperation(false);
							throw;
						}
						finally
						{
							if (transManager != null)
							{
								transManager.Close();
							}
							if (disposeOperation)
							{
								DisposeDefaultOperation(dbOperation);
							}
						}
					}
					// Notify the change tracker to accept the changes.
					if (transManager != null)
					{
						transManager.AcceptChanges();
					}
					if (disposeOperation)
					{
						// If we weren't using the server transaction,
						// then we went to the database
						AcceptChanges();
					}
				}
				finally
				{
					EndWriteOperation(wasSuccessful);
				}
			}
		}

		protected virtual Entity NewBasedOnCurrent()
		{
			return null;
		}

		#endregion

		#region Concurrency APIs

		public bool TryLock()
		{
			bool lockSuccessful = false;
			try
			{
				this.Lock();
				lockSuccessful = true;
			}
			catch (DatabaseException)
			{
			}

			return lockSuccessful;
		}

		/// <summary>
		/// Attempts to obtain a lock on this object.
		/// </summary>
		/// <returns>True if the lock was successful, false if not.</returns>
		public virtual bool Lock()
		{
			bool lockSuccessful;
			DbOperationContext dbOperation = null;
			if (Log.IsInfoEnabled && Logger.IsCategoryEnabled(LogCategory.ObjectModel))
			{
				Log.InfoFormat(LogCategory.ObjectModel, "Locking {0}", this);
			}
			try
			{
				dbOperation = GetDefaultOperation(true);
				lockSuccessful = this.LockInternal(dbOperation);
			}
			catch (Exception e)
			{
				if (Log.IsErrorEnabled && Logger.IsCategoryEnabled(LogCategory.ObjectModel))
				{
					Log.ErrorFormat(LogCategory.ObjectModel, "Error during lock: {0}", e.ToString());
				}
				throw;
			}
			finally
			{
				if (dbOperation != null)
				{
					DisposeDefaultOperation(dbOperation);
				}
			}
			return lockSuccessful;
		}

		/// <summary>
		/// Attempts to obtain a lock on this object.
		/// </summary>
		/// <returns>True if the lock was successful, false if not.</returns>
		public bool LockAndCheckConcurrency()
		{
			bool lockSuccessful;
			DbOperationContext dbOperation = null;
			if (Log.IsInfoEnabled && Logger.IsCategoryEnabled(LogCategory.ObjectModel))
			{
				Log.InfoFormat(LogCategory.ObjectModel, "Locking {0}", this);
			}
			try
			{
				dbOperation = GetDefaultOperation(true);
				lockSuccessful = this.LockAndCheckConcurrencyInternal(dbOperation);
			}
			catch (Exception e)
			{
				if (Log.IsErrorEnabled && Logger.IsCategoryEnabled(LogCategory.ObjectModel))
				{
					Log.ErrorFormat(LogCategory.ObjectModel, "Error during lock: {0}", e.ToString());
				}
				throw;
			}
			finally
			{
				if (dbOperation != null)
				{
					DisposeDefaultOperation(dbOperation);
				}
			}
			return lockSuccessful;
		}

		protected void PrepareToAcceptChanges()
		{
			if (DHO.IsDeleted)
				MarkAsDeleted();
		}

		/// <summary>
		/// Accepts all changes on the current object since the last load or save.
		/// </summary>
		public virtual void AcceptChanges(BatchSequence sequence)
		{
			if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.ObjectModel))
			{
				Log.DebugFormat(LogCategory.ObjectModel, "AcceptChanges called for {0}", this);
			}
			if (DHO.IsDeleted)
			{
#pragma warning disable CS0618 // Type or member is obsolete
                this.OnDeleted(DHO.Key, sequence);
#pragma warning restore CS0618 // Type or member is obsolete
                this.DHO = null;
			}
			else if (DHO.IsAdded || DHO.IsModified)
			{
				if (DHO.Revision != null)
					DHO.Revision.Increment();
#pragma warning disable CS0618 // Type or member is obsolete
                this.OnSaved(sequence);
#pragma warning restore CS0618 // Type or member is obsolete

                DHO.IsUnchanged = true;
				this.SendModifiedPropertyChangedEvents();

				// If we're tracking changes, we can clear the changes now
				if (TrackChanges)
				{
					ClearChangeList();
				}
			}
		}

		protected void SendModifiedPropertyChangedEvents()
		{
			// Changing this value will automatically fire propertyChanged events in IsSaved if necessary
			this.OnPropertyChanged("IsModified");
			this.OnPropertyChanged("IsUnchanged");
		}
		
		/// <summary>
		/// Accepts all changes on the current object since the last load or save.
		/// </summary>
		public virtual void AcceptChanges()
		{
			AcceptChanges(BatchSequence.None);
		}

		/// <summary>
		/// Rejecting changes on the current object causes it to revert back to the way it was when it was loaded.
		/// </summary>
		public virtual void RejectChanges()
		{
			this.Revision.RejectChanges();
		}
		#endregion

		#region State Manipulation

		/// <summary>
		/// Loads default values into any properties which support the LoadDefaults API.
		/// </summary>
		public virtual void LoadDefaults()
		{
		}

		/// <summary>
		/// Reset the Entity as Added.  This will cause the next call to Save to create a new record in persistence.
		/// </summary>
		public virtual void ResetAsAdded()
		{
			if (!this.DHO.IsDeleted)
			{
				this.DHO.IsAdded = true;
				this.DHO.Revision = DHO.CreateNewRevision();
				ResetAsAddedInternal();
			}
		}

		/// <summary>
		/// Reset all contained Sub-Entities as added
		/// </summary>
		protected virtual void ResetAsAddedInternal()
		{
		}

		#endregion

		#region Private Methods

		/// <summary>
		/// Record the Set methods associated with the property names
		/// </summary>
		/// <param name="target"></param>
		private void RetrieveSettersForType(object target)
		{
			Type type = target.GetType();
			string typeName = type.FullName;

			PropertyInfo[] propertyInfos = type.GetProperties(BindingFlags.Instance | BindingFlags.Public);
			foreach (PropertyInfo propertyInfo in propertyInfos)
			{
				MethodInfo setter = propertyInfo.GetSetMethod(false);

				if (setter != null)
				{
					string setterKey = string.Format("{0}:{1}", typeName, propertyInfo.Name);
					Setters[setterKey] = setter;
				}
			}
		}
		#endregion

		#region Protected Methods

		/// <summary>
		/// Verify that it is a valid call to set a property
		/// </summary>
		/// <param name="propertyName"></param>
		protected override void CanSetProperty(string propertyName)
		{
			// If the object has been deleted, you cannot set a value
			if (DHO.IsDeleted)
			{
				if (Log.IsErrorEnabled && Logger.IsCategoryEnabled(LogCategory.ObjectModel))
				{
					Log.Error(LogCategory.Property, "Property set called for a deleted object");
				}
				throw new InvalidOperationException("You cannot set properties on a deleted object");
			}
		}
		#endregion

		#region Private Properties

		private static Hashtable S_Setters;
		private static Hashtable Setters
		{
			get
			{
				if (S_Setters == null)
				{
					S_Setters = new Hashtable();
				}
				return S_Setters;
			}
		}

		#endregion

		#region Core Framework Helper APIs

		protected static bool DoesEntityExist(KeyInfoBase key, EntityDLO dlo)
		{
			using (DbOperationContext operation = DbManager.Instance.GetOperationContext(true))
			{
				return dlo.DoesEntityExist(key, operation);
			}
		}

		protected static bool DoesEntityExist(KeyInfoBase key, EntityDLO dlo, DbOperationContext dbOperation)
		{
			return dlo.DoesEntityExist(key, dbOperation);
		}
		#endregion

		#region Nested Types

		/// <summary>
		/// Blocks change events on an entity for the lifetime of this object
		/// </summary>
		public class AutoBlock : IDisposable
		{
			private Entity _target;

			public AutoBlock(Entity target)
			{
				_target = target;
				_target.BlockChangeEvents = true;
			}

			public void Dispose()
			{
				_target.BlockChangeEvents = false;
			}
		}

		#endregion

	}
}
