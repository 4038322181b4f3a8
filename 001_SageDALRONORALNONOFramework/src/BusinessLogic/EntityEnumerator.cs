#region Imports
using System;
using System.Collections.Generic;
using System.Collections;

using Sage.DALRONO.RALNONO.Framework.Common;
using Sage.DALRONO.RALNONO.Framework.DataAccess;

#endregion

namespace Sage.DALRONO.RALNONO.Framework.BusinessLogic
{
	/// <summary>
	/// Iterators that allow you to manipulate entities in your list 
	/// </summary>
	/// <typeparam name="ENTITY_TYPE">The entity that you are creating an iterator for</typeparam>
	public class EntityEnumerator<ENTITY_TYPE> : IEnumerator<ENTITY_TYPE>, IEnumerable<ENTITY_TYPE>
		where ENTITY_TYPE : Entity, new()
	{
		private static Logger S_Log;
		
		protected enum TablePosition
		{
			None,
			First,
			Middle,
			Last,
			FirstAndLast
		}
		
		private bool m_isFirstRequest = true;
		private bool m_isPastEnd;
		private ENTITY_TYPE m_entity;
		private TablePosition m_positionInTable;
		private EntityFilter m_filter;

		private EntityDLO m_dloInstance;
		
		/// <summary>
		/// C'tor
		/// </summary>
		public EntityEnumerator()
		{
			ENTITY_TYPE entity = new ENTITY_TYPE();
			m_dloInstance = entity.DLO;
		}

		/// <summary>
		/// C'tor
		/// <param name="filter">The filter used to select entities</param>
		///</summary>
		public EntityEnumerator(EntityFilter filter)
			: this()
		{
			m_filter = filter;
		}

		/// <summary>
		/// C'tor
		/// <param name="entity">The starting entity for the enumerator</param>
		///</summary>
		public EntityEnumerator(ENTITY_TYPE entity)
		{
			m_entity = entity;
			m_dloInstance = entity.DLO;
		}

		/// <summary>
		/// C'tor
		/// <param name="filter">The filter used to select entities</param>
		/// <param name="entity">The starting entity for the enumerator</param>
		///</summary>
		public EntityEnumerator(EntityFilter filter, ENTITY_TYPE entity)
		{
			m_entity = entity;
			m_filter = filter;
			m_dloInstance = entity.DLO;
		}

		#region Properties
		/// <summary>
		/// The filter that limits which items that you iterate through
		/// </summary>
		public EntityFilter Filter
		{
			get	{ return m_filter; }
			set { m_filter = value; }
		}

		/// <summary>
		/// Gets the entity.  Creates it if it doesn't exist
		/// </summary>
		protected ENTITY_TYPE EntityInstance
		{
			get
			{
				if (m_entity == null)
				{
					m_entity = CreateNewInstance();
				}
				
				return m_entity;
			}
		}
		
		/// <summary>
		/// Accessor for the current entity 
		/// </summary>
		protected ENTITY_TYPE CurrentEntity
		{
			get 
			{ 
				if (m_isPastEnd)
				{
					return null;
				}
				
				return m_entity;
			}
			
			set
			{
				m_isPastEnd = false;
				m_entity = value;
				m_positionInTable = TablePosition.None;
				m_isFirstRequest = false;
			}
		}
		
		/// <summary>
		/// Accessor to see if you're past either end of the list
		/// </summary>
		protected bool IsPastEnd
		{ get { return m_isPastEnd; } set { m_isPastEnd = value; } }

		/// <summary>
		/// Accessor to see if we've never called get next or previous
		/// </summary>
		protected bool IsFirstRequest
		{
			get { return m_isFirstRequest; }
			set { m_isFirstRequest = value; }
		}

		/// <summary>
		/// The enumerator's logger
		/// </summary>
		protected virtual Logger Log
		{ get { return ClassLogger; } }

		/// <summary>
		/// Where the current entity sits in the list
		/// </summary>
		protected TablePosition PositionInTable
		{
			get { return m_positionInTable; }
			set { m_positionInTable = value; }
		}
		
		#endregion

		#region Public accessors
		/// <summary>
		/// The entity that you are currently referencing
		/// </summary>
		public ENTITY_TYPE Current
		{ 
			get { return CurrentEntity; }
			set { CurrentEntity = value; }
		}

		/// <summary>
		/// Move to the first entity in your list
		/// </summary>
		public ENTITY_TYPE First
		{ get { return GetFirst(); } }

		/// <summary>
		/// Move to the next entity in your list
		/// </summary>
		public ENTITY_TYPE Next
		{ get { return GetNext(); } }

		/// <summary>
		/// Move to the last entity in your list
		/// </summary>
		public ENTITY_TYPE Last
		{ get { return GetLast(); } }
		
		/// <summary>
		/// Move to the previous entity in your list
		/// </summary>
		public ENTITY_TYPE Previous
		{ get { return GetPrevious(); } }
		
		/// <summary>
		/// If the current entity is the first one in your list
		/// </summary>
		public bool IsFirst
		{
			get { return (m_positionInTable == TablePosition.First || m_positionInTable == TablePosition.FirstAndLast); }
		}
		
		/// <summary>
		/// If the current entity is the last one in your list
		/// </summary>
		public bool IsLast
		{
			get { return (m_positionInTable == TablePosition.Last || m_positionInTable == TablePosition.FirstAndLast); }
		}

		/// <summary>
		/// If the current entity is neither the first or last in your list.
		/// </summary>
		public bool IsInTheMiddle
		{
			get { return (m_positionInTable == TablePosition.Middle); }
		}

		#endregion
		
		#region Implementations

		/// <summary>
		/// Retrieve the first entity in your list ordered by key value
		/// </summary>
		protected KeyInfoBase GetFirstKey(DbOperationContext dbOperation, out bool isLastKey)
		{
			return m_dloInstance.GetFirstKey(out isLastKey, Filter, dbOperation);
		}

		/// <summary>
		/// Retrieve the last entity in your list ordered by key value
		/// </summary>
		protected KeyInfoBase GetLastKey(DbOperationContext dbOperation, out bool isFirstKey)
		{
			return m_dloInstance.GetLastKey(out isFirstKey, Filter, dbOperation);
		}

		/// <summary>
		/// Retrieve the next entity in your list ordered by key value
		/// </summary>
		protected KeyInfoBase GetNextKey(DbOperationContext dbOperation, EntityDHO dho, out bool isLastKey)
		{
			return m_dloInstance.GetNextKey(dho, out isLastKey, Filter, dbOperation);
		}

		/// <summary>
		/// Retrieve the previous entity in your list ordered by key value
		/// </summary>
		protected KeyInfoBase GetPreviousKey(DbOperationContext dbOperation, EntityDHO dho, out bool isFirstKey)
		{
			return m_dloInstance.GetPreviousKey(dho, out isFirstKey, Filter, dbOperation);
		}

		/// <summary>
		/// Creates a new instance of the entity you are iterating over
		/// </summary>
		protected ENTITY_TYPE CreateNewInstance()
		{
			return new ENTITY_TYPE();
		}
		
		/// <summary>
		/// Move to the first entity in your list
		/// </summary>
		protected ENTITY_TYPE GetFirst()
		{
			if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Business))
			{
				Log.DebugFormat(LogCategory.Business, "Getting first item for {0}", GetType().Name);
			}

			IsPastEnd = true;

			using (DbOperationContext dbOperation = DbManager.Instance.GetOperationContext(true))
			{
				bool isLastKey;
				KeyInfoBase firstKey = GetFirstKey(dbOperation, out isLastKey);
				if (firstKey == null)
				{
					PositionInTable = TablePosition.None;
				}
				else
				{
					IsFirstRequest = false;
					if (isLastKey)
					{
						PositionInTable = TablePosition.FirstAndLast;
					}
					else
					{
						PositionInTable = TablePosition.First;
					}

					IsPastEnd = false;
					EntityInstance.Load(firstKey, dbOperation);
				}
			}

			if (IsPastEnd && Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Business))
			{
				Log.Debug(LogCategory.Business, "No records in table");
			}

			return CurrentEntity;
		}

		/// <summary>
		/// Move to the next entity in your list
		/// </summary>
		protected ENTITY_TYPE GetNext()
		{
			if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Business))
			{
				Log.DebugFormat(LogCategory.Business, "Getting next item for {0}", GetType().Name);
			}

			IsPastEnd = true;

			if (IsFirstRequest)
			{
				GetFirst();
			}
			else
			{
				using (DbOperationContext dbOperation = DbManager.Instance.GetOperationContext(true))
				{
					bool isLastKey;
					KeyInfoBase nextKey = GetNextKey(dbOperation, this.EntityInstance.DHO, out isLastKey);
					if (nextKey == null)
					{
						PositionInTable = TablePosition.None;
					}
					else
					{
						IsFirstRequest = false;
						if (isLastKey)
						{
							PositionInTable = TablePosition.Last;
						}
						else
						{
							PositionInTable = TablePosition.Middle;
						}

						IsPastEnd = false;
						EntityInstance.Load(nextKey, dbOperation);
					}
				}
			}

			if (IsPastEnd && Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Business))
			{
				Log.Debug(LogCategory.Business, "Read past end of table");
			}

			return CurrentEntity;
		}

		/// <summary>
		/// Move to the last entity in your list
		/// </summary>
		protected ENTITY_TYPE GetLast()
		{
			if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Business))
			{
				Log.DebugFormat(LogCategory.Business, "Getting last item for {0}", GetType().Name);
			}

			IsPastEnd = true;

			using(DbOperationContext dbOperation = DbManager.Instance.GetOperationContext(true))
			{
				bool isFirstKey;
				KeyInfoBase lastKey = GetLastKey(dbOperation, out isFirstKey);
				if (lastKey == null)
				{
					PositionInTable = TablePosition.None;
				}
				else
				{
					IsFirstRequest = false;
					if (isFirstKey)
					{
						PositionInTable = TablePosition.FirstAndLast;
					}
					else
					{
						PositionInTable = TablePosition.Last;
					}
				
					IsPastEnd = false;
					EntityInstance.Load(lastKey, dbOperation);
				}
			}

			if (IsPastEnd && Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Business))
			{
				Log.Debug(LogCategory.Business, "No records in table");
			}
			return CurrentEntity;
		}

		/// <summary>
		/// Move to the previous entity in your list
		/// </summary>
		protected ENTITY_TYPE GetPrevious()
		{
			if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Business))
			{
				Log.DebugFormat(LogCategory.Business, "Getting previous item for {0}", GetType().Name);
			}

			IsPastEnd = true;

			if (IsFirstRequest)
			{
				GetLast();
			}
			else
			{
				using (DbOperationContext dbOperation = DbManager.Instance.GetOperationContext(true))
				{
					bool isFirstKey;
					KeyInfoBase previousKey = GetPreviousKey(dbOperation, this.EntityInstance.DHO, out isFirstKey);
					if (previousKey == null)
					{
						PositionInTable = TablePosition.None;
					}
					else
					{
						IsFirstRequest = false;
						if (isFirstKey)
						{
							PositionInTable = TablePosition.First;
						}
						else
						{
							PositionInTable = TablePosition.Middle;
						}

						IsPastEnd = false;
						EntityInstance.Load(previousKey, dbOperation);
					}
				}
			}

			if (IsPastEnd && Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Business))
			{
				Log.Debug(LogCategory.Business, "Read past beginning of table");
			}
			return CurrentEntity;
		}

		/// <summary>
		/// If you are deleting current records during your iteration you'll need to run this.
		/// </summary>
		public void RefreshIsFirstAndIsLast()
		{
			if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Business))
			{
				Log.DebugFormat(LogCategory.Business, "Refreshing {0} IsFirst and IsLast", GetType().Name);
			}

			if (CurrentEntity == null)
			{
				PositionInTable = TablePosition.None;
				return;
			}

			using (DbOperationContext dbOperation = DbManager.Instance.GetOperationContext(true))
			{
				bool isLastKey, isFirstKey;
				KeyInfoBase firstKey = GetFirstKey(dbOperation, out isLastKey);
				if (firstKey == null)
				{
					PositionInTable = TablePosition.None;
				}
				else if (firstKey.Equals(EntityInstance.KeyAsBaseType))
				{
					if (isLastKey)
					{
						PositionInTable = TablePosition.FirstAndLast;
					}
					else
					{
						PositionInTable = TablePosition.First;
					}
				}
				else if (isLastKey)
				{
					PositionInTable = TablePosition.Last;
				}
				else
				{
					KeyInfoBase lastKey = GetLastKey(dbOperation, out isFirstKey);
					if (lastKey.Equals(EntityInstance.KeyAsBaseType))
					{
						PositionInTable = TablePosition.Last;
					}
					else
					{
						PositionInTable = TablePosition.Middle;
					}
				}
			}
		}

		#endregion
		
		#region IEnumerator<ENTITY_TYPE> Members
		/// <summary>
		/// C#'s version of foreach
		/// </summary>
		public IEnumerator<ENTITY_TYPE> GetEnumerator()
		{
			return this;
		}

		/// <summary>
		/// C#'s version of foreach
		/// </summary>
		IEnumerator IEnumerable.GetEnumerator()
		{
			return this;
		}

		/// <summary>
		/// C#'s version of foreach
		/// </summary>
		public void Reset()
		{
			IsFirstRequest = true;
		}

		/// <summary>
		/// C#'s version of foreach
		/// </summary>
		ENTITY_TYPE IEnumerator<ENTITY_TYPE>.Current
		{
			get { return CurrentEntity; }
		}

		/// <summary>
		/// C#'s version of foreach
		/// </summary>
		object IEnumerator.Current
		{
			get { return CurrentEntity; }
		}

		/// <summary>
		/// C#'s version of foreach
		/// </summary>
		public bool MoveNext()
		{
			bool hasNext = (GetNext() != null);
			if (!hasNext)
			{
				IsFirstRequest = true;
			}
			return hasNext;
		}

		/// <summary>
		/// As a good practice, you should call dispose when you are done with the iterator
		/// </summary>
		public void Dispose()
		{
			//Nothing to dispose... yet.
		}

		#endregion

		/// <summary>
		/// The shared logger for all enumerators
		/// </summary>
		protected static Logger ClassLogger
		{
			get
			{
				if (S_Log == null)
				{
					S_Log = new Logger(typeof(Entity));
				}
				
				return S_Log;
			}
		}
	}
}
