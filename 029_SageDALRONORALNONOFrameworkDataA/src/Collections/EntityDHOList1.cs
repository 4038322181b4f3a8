using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using Sage.DALRONO.RALNONO.Framework.Common;

namespace Sage.DALRONO.RALNONO.Framework.DataAccess.Collections
{
	/// <summary>
	/// This class behaves like a generic collection of EntityDHO objects.
	/// However, as strong typing insists on the actual type of the 
	/// EntityDHO being set forever, we loose the possibility of 
	/// fetching multiple types of EntityDHO.  This is the type of 
	/// list you would use to massage data when a
	/// fetch of multiple types is required
	/// </summary>
	[Serializable]
 	public class EntityDHOList<T> : IList, ICloneable
   	{
		#region Constructors

		/// <summary>
		/// Creates a new instance of EntityDHOList
		/// </summary>
        public EntityDHOList()
			: base()
		{
			m_dhoList = new List<EntityDHO>();
		}
		#endregion

		#region Properties

		/// <summary>
		/// This class is a read-write generic index.  
		/// If you are going to use this, you need to
		/// be looking for a strongly typed list of 
		/// EntityDHO objects.  Use this like you
		/// would use a standard array.
		/// </summary>
		public EntityDHO this[int index]
		{
			get
			{
				return m_dhoList[index];
			}
			set
			{
				m_dhoList[index] = value;
			}
   		}

		#endregion

		#region Public Methods

		/// <summary>
		/// Loads up the entity list by a specific criteria. The user passes in a 
		/// <see cref="EntityFilter">Entity filter</see>.  This filter is converted into 
		/// a query/sql string by appending a WHERE clause to the select statement.  
		/// This method extends the DataLink's fetch capability.
		/// </summary>
		/// <param name="filter">The filter criteria used to "load" the collection.</param>
		/// <param name="dlo">The DataLink used to "load" the collection.</param>
		/// <param name="dbOperation">Database Operation</param>
        public void Load(EntityFilter filter, EntityDLO dlo, DbOperationContext dbOperation)
		{
			m_dhoList = dlo.LoadAll(filter, dbOperation);
		}

		/// <summary>
		/// Strongly typed version of <see cref="Add"/>
		/// </summary>
		/// <param name="value">An EntityDHO</param>
		/// <returns>Number of items in list</returns>
		public int Add(EntityDHO value)
		{
			Helpers.CheckForNullReference(value, "value");
			m_dhoList.Add(value);

			return m_dhoList.Count;
		}

		/// <summary>
		/// Strongly typed version of <see cref="Remove"/>
		/// </summary>
		/// <param name="value">An EntityDHO</param>
		public void Remove(EntityDHO value)
		{
			Helpers.CheckForNullReference(value, "value");
			m_dhoList.Remove(value);
		}

		/// <summary>
		/// Strongly typed version of <see cref="IndexOf"/>
		/// </summary>
		/// <param name="value">An EntityDHO</param>
		/// <returns>Index</returns>
		public int IndexOf(EntityDHO value)
		{
			Helpers.CheckForNullReference(value, "value");
			return m_dhoList.IndexOf(value);
		}

		/// <summary>
		/// Strongly typed version of <see cref="Insert"/>
		/// </summary>
		/// <param name="index">An Index</param>
		/// <param name="value">An EntityDHO</param>
		public void Insert(int index, EntityDHO value)
		{
			m_dhoList.Insert(index, value);
		}

		/// <summary>
		/// Strongly typed version of <see cref="Contains"/>
		/// </summary>
		/// <param name="dho">An EntityDHO</param>
		/// <returns>True if contained otherwise false</returns>
		public bool Contains(EntityDHO dho)
		{
			return m_dhoList.Contains(dho);
		}

		/// <summary>
		/// Overridden by child classes of this class to ensure that changed DHO's
		/// are turned into Persistent DHO's again by having their IsNew property
		/// reset to false.  Similarly, entities which have been removed via their
		/// IsDeleted() property need to be removed from the collection here.
		/// </summary>
		public virtual void AcceptChanges()
		{
			if (this.Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
			{
				Log.Debug(LogCategory.Collections, "EntityDHOList1 is Accepting Changes");
			}

			ArrayList removalList = new ArrayList();

			foreach (EntityDHO dho in m_dhoList)
			{
				if (dho.IsDeleted)
				{
					if (this.Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
					{
						this.Log.DebugFormat(LogCategory.Collections, "EntityDHO with key of {0} is deleted", dho.Key);
					}
					removalList.Add(dho);
				}
				else
				{
					if (this.Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
					{
						this.Log.DebugFormat(LogCategory.Collections, "EntityDHO with key of {0} is accepted", dho.Key);
					}
					dho.IsUnchanged = true;
				}
			}

			foreach (EntityDHO dho in removalList)
			{
				this.Remove(dho);
			}
			if (this.Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
			{
				this.Log.DebugFormat(LogCategory.Collections, "Removed {0} items and marked {1} items Unchanged", removalList.Count.ToString(), this.Count.ToString());
			}
		}

		#endregion

    
		#region System.Object Overrides

        /// <summary>
        /// Determines whether the specified <see cref="System.Object"/> is equal to the current <see cref="System.Object"/>.
        /// Two lists are equal when they are of the same type and hold equal DHOs in the same order.
        /// </summary>
        /// <param name="obj">The <see cref="System.Object"/> to compare with the current <see cref="System.Object"/>.</param>
        /// <returns>
        /// true if the specified <see cref="System.Object"/> is equal to the current <see cref="System.Object"/>; otherwise, false.
        /// </returns>
        public override bool Equals(object obj)
		{
			if (obj == null)
				return false;
			if (this.GetType() != obj.GetType())
				return false;

			EntityDHOList<T> dhoList = obj as EntityDHOList<T>;

			if (this.Count != dhoList.Count)
				return false;

			for (int i=0; i < this.Count; i++)
			{
				if (!this[i].Equals(dhoList[i]))
					return false;
			}

			return true;
		}

		/// <summary>
		/// Serves as a hash function for a particular type. 
		/// Implementation uses the base class's default implementation.
		/// </summary>
		/// <returns>
		/// A hash code for the current <see cref="System.Object"/>.
		/// </returns>
        public override int GetHashCode()
        {
            return base.GetHashCode();
        }
    
    	#endregion
    
		#region ICloneable Members

        /// <summary>
        /// Deep Copy Clone implementation for a list of DHOs
        /// </summary>
        /// <returns>Deep copy clone of this instance</returns>
        public object Clone()
		{
			EntityDHOList<T> newDto = new EntityDHOList<T>();
			foreach (EntityDHO dho in this)
				newDto.Add((EntityDHO)dho.Clone());

			return newDto;
		}
		#endregion

		#region IList Members

		int IList.Add(Object value)
		{
			return Add((EntityDHO)value);
		}

		/// <summary>
		/// Removes all elements from the <see cref="T:System.Collections.IList"/>.
		/// </summary>
		/// <exception cref="T:System.NotSupportedException">
		/// The <see cref="T:System.Collections.IList"/> is read-only.
		/// </exception>
		public void Clear()
		{
			m_dhoList.Clear();
		}

		bool IList.Contains(object value)
		{
			return Contains((EntityDHO)value);
		}

		int IList.IndexOf(object value)
		{
			return IndexOf((EntityDHO)value);
		}

		void IList.Insert(int index, object value)
		{
			Insert(index, (EntityDHO)value);
		}

		/// <summary>
		/// Gets a value indicating whether this instance is fixed size.
		/// </summary>
		/// <value>
		/// 	<c>true</c> if this instance is fixed size; otherwise, <c>false</c>.
		/// </value>
		public bool IsFixedSize
		{
			get { return false; }
		}

		/// <summary>
		/// Gets a value indicating whether this instance is read only.
		/// </summary>
		/// <value>
		/// 	<c>true</c> if this instance is read only; otherwise, <c>false</c>.
		/// </value>
		public bool IsReadOnly
		{
			get { return false; }
		}

		void IList.Remove(object value)
		{
			Remove((EntityDHO)value);
		}

		/// <summary>
		/// Removes the <see cref="T:System.Collections.IList"/> item at the specified index.
		/// </summary>
		/// <param name="index">The zero-based index of the item to remove.</param>
		/// <exception cref="T:System.ArgumentOutOfRangeException">
		/// 	<paramref name="index"/> is not a valid index in the <see cref="T:System.Collections.IList"/>.
		/// </exception>
		/// <exception cref="T:System.NotSupportedException">
		/// The <see cref="T:System.Collections.IList"/> is read-only.
		/// -or-
		/// The <see cref="T:System.Collections.IList"/> has a fixed size.
		/// </exception>
		/// <exception cref="T:System.NotSupportedException">
		/// The property is set and the 
		/// <see cref="T:System.Collections.IList"/> is read-only.
		/// </exception>
		public void RemoveAt(int index)
		{
			m_dhoList.RemoveAt(index);
		}

		object IList.this[int index]
		{
			get
			{
				return m_dhoList[index];
			}
			set
			{
				m_dhoList[index] = value as EntityDHO;
			}
		}
		#endregion

		#region ICollection Members
		/// <summary>
		/// Copies the elements of the <see cref="T:System.Collections.ICollection"/> to an <see cref="T:System.Array"/>, starting at a particular <see cref="T:System.Array"/> index.
		/// </summary>
		/// <param name="array">The one-dimensional <see cref="T:System.Array"/> that is the destination of the elements copied from <see cref="T:System.Collections.ICollection"/>. The <see cref="T:System.Array"/> must have zero-based indexing.</param>
		/// <param name="index">The zero-based index in <paramref name="array"/> at which copying begins.</param>
		/// <exception cref="T:System.ArgumentOutOfRangeException">
		/// 	<paramref name="index"/> is less than zero.
		/// </exception>
		/// <exception cref="T:System.ArgumentException">
		/// 	<paramref name="array"/> is multidimensional.
		/// -or-
		/// <paramref name="index"/> is equal to or greater than the length of <paramref name="array"/>.
		/// -or-
		/// The number of elements in the source <see cref="T:System.Collections.ICollection"/> is greater than the available space from <paramref name="index"/> to the end of the destination <paramref name="array"/>.
		/// -or-
		/// The type of the source <see cref="T:System.Collections.ICollection"/> cannot be cast automatically to the type of the destination <paramref name="array"/>.
		/// </exception>
		public void CopyTo(Array array, int index)
		{
			if (array == null)
				return;
			((ICollection)m_dhoList).CopyTo(array, index);
		}

		/// <summary>
		/// Gets the number of elements contained in the <see cref="T:System.Collections.ICollection"/>.
		/// </summary>
		/// <returns>The number of elements contained in the <see cref="T:System.Collections.ICollection"/>.</returns>
		public int Count
		{
			get { return m_dhoList.Count; }
		}

		/// <summary>
		/// Gets a value indicating whether access to the <see cref="T:System.Collections.ICollection"/> is synchronized (thread safe).
		/// </summary>
		/// <returns>true if access to the <see cref="T:System.Collections.ICollection"/> is synchronized (thread safe); otherwise, false.</returns>
		public bool IsSynchronized
		{
			get { return false; }
		}

		/// <summary>
		/// Gets an object that can be used to synchronize access to the <see cref="T:System.Collections.ICollection"/>.
		/// </summary>
		/// <returns>An object that can be used to synchronize access to the <see cref="T:System.Collections.ICollection"/>.</returns>
		public object SyncRoot
		{
			get
			{
				if (_syncRoot == null)
				{
					System.Threading.Interlocked.CompareExchange(ref _syncRoot, new object(), null);
				}
				return _syncRoot;
			}
		}
		#endregion

		#region IEnumerable Members

		/// <summary>
		/// Returns an enumerator that can iterate through a collection.
		/// </summary>
		/// <returns>
		/// An <see cref="T:System.Collections.IEnumerator"></see> that can be used to iterate through the collection.
		/// </returns>
		public IEnumerator GetEnumerator()
		{
			return m_dhoList.GetEnumerator();
		}
		#endregion

		#region private methods
		private static Logger S_Log = null;

		private object _syncRoot;
		private List<EntityDHO> m_dhoList;

		/// <summary>
		/// Exposes the Class Logger
		/// </summary>
		protected static Logger ClassLogger
		{
			[DebuggerStepThrough]
			get
            {
                return S_Log ?? (S_Log = new Logger(typeof(EntityDHOList<T>)));
            }
		}

		/// <summary>
		/// Direct access to the Logger from client code
		/// </summary>
		protected virtual Logger Log
		{
			get { return ClassLogger; }
		}
		#endregion
	}
}
