#region Imports
using System;
using System.Collections;
using Sage.DALRONO.RALNONO.Framework.DataAccess;
#endregion

namespace Sage.DALRONO.RALNONO.Framework.BusinessLogic
{
	/// <summary>
	/// Manages transactions and subscribes entities that take part in the transaction.
	/// After the transaction is committed, the subscribers are accepted (onle entities and entity lists).
	/// If the transaction is rolled back, the subscribers roll back the changes.
	/// </summary>
	public class TransactionManager : IDisposable
	{
		#region Members

		private DbOperationContext m_dbOperation;
		private ArrayList m_subscribers = new ArrayList();

		#endregion

		//
		// Constructors
		//
		#region Construction
		/// <summary>
		/// Constructor.  Not to be called outside of business object framework.
		/// </summary>
		protected internal TransactionManager()
		{
		}

		~TransactionManager()
		{ 
			Close();
		}
		#endregion

		#region Transaction Methods

		/// <summary>
		/// Allows you to run an overloaded transaction again and again. Useful for reporting.
		/// </summary>
		/// <param name="dbOperation"></param>
		public virtual void AssignDbOperation(DbOperationContext dbOperation)
		{
			if (m_dbOperation != null && m_dbOperation.IsInATransaction)
			{
				throw new System.InvalidOperationException("Cannot assign a DbOperation when in a transacation.");
			}
			m_dbOperation = dbOperation;
		}

		/// <summary>
		/// This method is used to retrieve the current DbOperationContext instance.
		/// The retrieved DbOperationContext can than be passed to any other 
		/// Business Objects if needed.
		/// You can only call this method after first calling the BeginTransaction method.
		/// </summary>
		/// <returns>The current DbOperationContext instance (null if no transaction in progress).</returns>
		public virtual DbOperationContext CurrentDBOperation(object subscriber)
		{
			DbOperationContext dboc = m_dbOperation;
			if (dboc != null && subscriber != null)
			{
				if (!m_subscribers.Contains(subscriber))
				{
					m_subscribers.Add(subscriber);
				}
			}
			return dboc;
		}

		/// <summary>
		/// Begin a transaction, execute a generic method that takes an arbitrary parameter, and commit all changes (or rollback on error)
		/// </summary>
		public virtual void DoTransaction(TransactionMethodWithParam method, object param)
		{
			this.BeginTransaction();

			try
			{
				try
				{
					method(param);
					this.Commit();
				}
				catch
				{
					this.Rollback();
					this.RejectChanges();
					throw; // rethrow exception caught in try block
				}
				finally
				{
					this.Close();
				}

				this.AcceptChanges();
			}
			finally
			{
				m_subscribers.Clear();
			}
		}

		/// <summary>
		/// Begin a transaction, execute a generic method, and commit all changes (or rollback on error)
		/// </summary>
		public virtual void DoTransaction(TransactionMethod method)
		{
			this.DoTransaction(DoTransactionNoParam, method);
		}

		/// <summary>
		/// Begin a transaction, execute a generic method that takes an arbitrary parameter and returns a boolean value, 
		/// and commit all changes (or rollback on error)
		/// </summary>
		public virtual Boolean DoTransaction(BoolTransactionMethodWithParam method, object param)
		{
			Boolean bSuccess = false;

			this.BeginTransaction();
			try
			{
				try
				{
					bSuccess = method(param);

					if (bSuccess)
					{
						this.Commit();
					}
				}
				catch
				{
					bSuccess = false;
					throw; // rethrow exception caught in try block
				}
				finally
				{
					if (!bSuccess)
					{
						this.Rollback();
						this.RejectChanges();
					}
					this.Close();
				}

				if (bSuccess)
				{
					this.AcceptChanges();
				}
			}
			finally
			{
				m_subscribers.Clear();
			}

			return bSuccess;
		}

		/// <summary>
		/// Begin a transaction, execute a generic method that returns a boolean value, 
		/// and commit all changes (or rollback on error)
		/// </summary>
        public virtual Boolean DoTransaction(BoolTransactionMethod method)
		{
			return this.DoTransaction(BoolDoTransactionNoParam, method);
		}

		/// <summary>
		/// Begin a transaction in which a series of steps will be performed.  Make sure to close
		/// the transaction by properly calling Commit, Rollback and Close methods. 
		/// </summary>
		public virtual void BeginTransaction()
		{
			if (m_dbOperation == null)
			{
				throw new System.InvalidOperationException("BeginTransaction called without a valid DbOperationContext");
			}
            m_dbOperation.BeginTransaction();
            m_subscribers.Clear();
		}

		/// <summary>
		/// Commit changes made to disk by Database Layer 
		/// </summary>
		public virtual void Commit()
		{
			if (m_dbOperation != null && m_dbOperation.IsInATransaction)
			{
				m_dbOperation.Commit();
			}
		}

		/// <summary>
		/// Abort any changes that were made and allow caller to handle exception
		/// </summary>
		public virtual void Rollback()
		{
			if (m_dbOperation != null && m_dbOperation.IsInATransaction)
			{
				m_dbOperation.Rollback();
			}
		}

		/// <summary>
		/// Accept all changes by entities that were subscribed to the current TransactionManager.
		/// </summary>
		public virtual void AcceptChanges()
		{
			foreach(object itemSubscriber in m_subscribers)
			{
				Entity entity = itemSubscriber as Entity;
				if (entity != null)
				{
					entity.AcceptChanges();
					continue;
				}
				Collections.EntityList entityList = itemSubscriber as Collections.EntityList;
				if (entityList != null)
				{
					entityList.AcceptChanges();
					continue;
				}
				throw new System.InvalidOperationException("Subscribers of TransactionManager is neither an Entity nor an EntityList");
			}
		}

		/// <summary>
		/// Abort all changes by entities that were subscribed to the current TransactionManager.
		/// </summary>
		public virtual void RejectChanges()
		{
			foreach(object itemSubscriber in m_subscribers)
			{
				Entity entity = itemSubscriber as Entity;
				if (entity != null)
				{
					entity.RejectChanges();
					continue;
				}
				Collections.EntityList entityList = itemSubscriber as Collections.EntityList;
				if (entityList != null)
				{
					entityList.RejectChanges();
					continue;
				}
				throw new System.InvalidOperationException("Subscribers of TransactionManager is neither an Entity nor an EntityList");
			}
		}

		/// <summary>
		/// Releases DbOperation---called from Commit, Rollback, or Dispose.
		/// </summary>
		public virtual void Close()
		{
			m_dbOperation = null;
		}

		// private methods for calling the delegates
		/// <summary>
		/// Calls the specified delegate method.
		/// </summary>
		private void DoTransactionNoParam(object methodAsParam)
		{
			TransactionMethod method = methodAsParam as TransactionMethod;
			method();
		}

		private Boolean BoolDoTransactionNoParam(object methodAsParam)
		{
			BoolTransactionMethod method = methodAsParam as BoolTransactionMethod;
			return method();
		}

		#endregion

		#region Properties
		/// <summary>
		/// True indicates an overloaded transaction is in progress.
		/// False indicates there is no transaction in progress.
		/// </summary>
		public bool InTransaction
		{
			get 
			{	 
				return m_dbOperation != null && m_dbOperation.IsInATransaction; 
			}
		}
		#endregion

		//
		// IDisposable methods
		//
		#region IDisposable Members
		/// <summary>
		/// As a good practice, you should call dispose when you are done with the TransactionManager
		/// </summary>
		public void Dispose()
		{
			this.Close();
		}
		#endregion
	}
}
