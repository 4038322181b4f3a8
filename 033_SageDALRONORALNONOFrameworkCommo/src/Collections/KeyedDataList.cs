using System;
using System.Collections;
using System.Collections.Specialized;

namespace Sage.DALRONO.RALNONO.Framework.Common.Collections
{
    /// <summary>
    /// Creates a class which stores a key and value as a pair.  The Value 
    /// can later be accessed by querying using the stored key.
    /// <para>The primary uses of this class are located immediately below</para>
    /// <list type="table">
    /// <listheader><term>Called By</term><description>Use</description></listheader>
    /// <item><term>EntityList</term><description>For parallel listing of Entities and BDOs</description></item>
    /// </list>
    /// </summary>
    [Serializable]
    public abstract class KeyedDataList : DataList, IKeyedDataList
    {
        internal class SortByLocalKeyOrder : System.Collections.Generic.Comparer<KeyValuePair>
        {
            KeyValuePairList m_sortedKeys;

            public SortByLocalKeyOrder(KeyValuePairList sortedKeys)
            {
                m_sortedKeys = sortedKeys;
            }

            #region IComparer Implementation

            public override int Compare(KeyValuePair x, KeyValuePair y)
            {
                if (object.ReferenceEquals(x, y) || (x.Key == y.Key)) return 0;
                if (x == null && y != null) return 1;
                if (x != null && y == null) return -1;

                return m_sortedKeys.IndexOfKey(x.Key) - m_sortedKeys.IndexOfKey(y.Key);
            }

            #endregion
        }

        /// <summary>
        /// Constructs a simulated hash table for retrieval of data
        /// </summary>
        private IDictionary m_dataMap;

        /// <summary>
        /// The constructor supports the use of a data source and overloads the default constructor
        /// </summary>
        /// <param name="ds">The data source to utilize for this class' internal functions</param>
         protected KeyedDataList(ICollectionDataSource ds)
             : base (ds)
        {
            m_dataSource = ds; 
        }	// 2/17/04

        /// <summary>
        /// This is the default constructor
        /// </summary>
        protected KeyedDataList ()
        {
        }	


        #region IKeyedDataList Implementation

        /// <summary>
        /// Protected implementation of the reading an item by its key
        /// </summary>
        /// <param name="key">The key object to query</param>
        /// <returns>The value inside</returns>
        object IKeyedDataList.ReadItem(object key)
        {
            int index = this.KeyedDataListInterface.IndexOfKey(key);

            if (index != -1)
                return ((IList)this)[index];

            // Not found
            return null;
        }	// 2/17/04



        /// <summary>
        /// Implements the private data member of the class that handles the binding in and 
        /// out of the underlying key value, data object pair.
        /// </summary>
        /// <param name="key">The object to use as the key for the value data</param>
        /// <param name="value">The value object to map and associate with the key</param>
        void IKeyedDataList.SetItem(object key, object value)
        {
            if (!this.AllowEdit)
            {
                throw new NotSupportedException("You may not alter the contents of this list");
            }

            int index = this.KeyedDataListInterface.IndexOfKey(key);
            
            // Test for an item already in the container by the current scheme someone tried to add in
            if (index != -1)
                // Part of the revised binding by index scheme.
                this.Data[index].Value = value;

            else	// For new keys
                this.ListInterface.Add(new KeyValuePair(key, value));
        }	// 2/17/04


        /// <summary>
        /// Implements the scheme for removing a keyed item from the data in the dictionary 
        /// and the list
        /// </summary>
        /// <param name="key">The object to remove by hash code using the key, value pair 
        /// mapping scheme</param>
        void IKeyedDataList.RemoveByKey(object key)
        {
            if (!this.AllowRemove)
            {
                throw new NotSupportedException("This collection does not support removals");
            }

            object objI = this.DataMap[key];
            if (objI == null)
                return;

            Int32 index = (Int32)objI;

            // Remove the Item from the list
            this.RemoveAt(index);

            if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
            {
                Log.DebugFormat(LogCategory.Collections, "RemoveByKey, key: {0}, index: {1}", key, index.ToString());
            }
        }	// 2/17/04


        #endregion


        #region Protected Properties

        /// <summary>
        /// Defines an alias for the IKeyedDataList interface for internal use only.
        /// </summary>
        protected IKeyedDataList KeyedDataListInterface
        {
            get { return this; }
        }


        /// <summary>
        /// Inhibits direct use of the class.
        /// Uses a dictionary reload to refresh the keys, although the key names for the stored pair 
        /// list are lost.
        /// </summary>
        protected IDictionary DataMap
        {
            get
            {
                if (m_dataMap == null)
                {
                    CreateDataMap(this.Data.Count);

                    for (int i = 0; i < this.Data.Count; i++)
                    {
                        m_dataMap[this.Data[i].Key] = i;
                    }
                }

                return m_dataMap;
            }
        }

        #endregion


        #region IKeyedDataList Members

        object IKeyedDataList.this[object key]
        {
            get { return this.KeyedDataListInterface.ReadItem(key); }
            set { this.KeyedDataListInterface.SetItem(key, value); }
        }

        bool IKeyedDataList.ContainsKey(object key)
        {
            return this.DataMap.Contains(key);
        }

        #endregion


        /// <summary>
        /// This method performs a stringent copy, which clones the inherieted data source 
        /// and resets the indexed list.
        /// <para>The analysis conducted is that the lists and their data bindings were 
        /// not insuring a single non-cloned data source was being referenced on the 
        /// shallow copy.</para>
        /// </summary>
        /// <param name="oldList">A list that has the data to clone</param>
        public override void CopyFrom(DataList oldList)
        {
            KeyedDataList oldKeyedDataList = (KeyedDataList)oldList;

            // Seed the data content with the count of the old data
            this.CreateDataMap(oldList.Count);

            // Create the data list and clear the indexed list
            base.CopyFrom(oldList);

            if (oldKeyedDataList.m_dataMap != null)
            {
                foreach (object key in oldKeyedDataList.m_dataMap.Keys)
                {
                    Int32 i = (Int32)oldKeyedDataList.m_dataMap[key];
                    this.m_dataMap[key] = i;
                }
            }
        }	// 2/17/04 The Shallow Copy


        /// <summary>
        /// Creates the lookup table from keys to indexes, synchronized when the 
        /// data source supports asynchronous fetches
        /// </summary>
        /// <param name="count">The initial capacity of the lookup table</param>
        private void CreateDataMap (int count)
        {
            if (m_dataSource.SupportsAsyncFetch)
            {
                m_dataMap = Hashtable.Synchronized(new Hashtable(count));
            }
            else
            {
                m_dataMap = new HybridDictionary (count);
            }
        }	// 2/17/04

        int	IKeyedDataList.IndexOfKey (object key)
        { 	
            object objI = this.DataMap[key];

            if (objI != null)
                return (Int32)objI;

             return -1;			
        }	// 11/29/04


        /// <summary>
        /// Returns whether or not the key exists in the keyed data list.
        /// Uses the faster binding that utilizes hash codes in the native language.
        /// </summary>
        /// <param name="key">The object to compare by hash code</param>
        /// <returns>True if the object is found, false otherwise</returns>
        public bool ContainsKey (object key)
        {
            return -1 != this.KeyedDataListInterface.IndexOfKey (key);
        }

        /// <summary>
        /// Stores a second piece of data which consisted of the key to the new container
        /// </summary>
        /// <param name="index">The index o the newly added object</param>
        /// <param name="key">The key to associate with the index in hash map lookups</param>
        /// <param name="data">The data of the hash map table to store with the indices</param>
        protected override void OnAddData(int index, object key, object data)
        {
            base.OnAddData(index, key, data);

            if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
            {
                Log.DebugFormat(LogCategory.Collections, "Keying key {0} to index {1}", key, index.ToString());
            }
            this.DataMap[key] = index;
        }	// 2/17/04


        protected override void OnWriteData(Int32 index, object key, object data)
        {
            base.OnWriteData(index, key, data);

            if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
            {
                Log.DebugFormat(LogCategory.Collections, "Keying key {0} to index {1}", key, index.ToString());
            }
            this.DataMap[key] = index;
        }	// 11/29/04


        /// <summary>
        /// Override the clear functions to maintain the lists properly.
        /// </summary>
        protected override void OnClear()
        {
            base.OnClear();
            this.DataMap.Clear();
        }	// 2/17/04


        /// <summary>
        /// Needed for internal reference counters and resetting the lookup context for
        /// the key values.
        /// </summary>
        protected override void DetachFromData()
        {
            base.DetachFromData();
            
            // Empty the hash
            m_dataMap = null;
        }	// 2/17/04


        /// <summary>
        /// Shifts the keys for the underlying lookup table.  This is highly important for 
        /// maintaining parallel indexes in the data bindings.
        /// </summary>
        /// <param name="index">The old index of the record at the key specificed</param>
        /// <param name="key">The key to query the hash table for the original index</param>
        /// <param name="data">The data set</param>
        protected override void OnRemoveData(int index, object key, object data)
        {
            base.OnRemoveData(index, key, data);

            int tempInd;

            if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
            {
                Log.DebugFormat(LogCategory.Collections, "Removing key {0}, index {1}", key, index.ToString());
            }
            this.DataMap.Remove(key);

            for (tempInd = index; tempInd < this.Data.Count; tempInd++)
            {
                this.DataMap[this.Data[tempInd].Key] = tempInd;
            }
        }	// 2/17/04
        /// <summary>
        /// Refreshes the data associated with the collection.
        /// </summary>
        public virtual void Refresh()
        {
            Load(Filter);
        }	// 6/10/04


        /// <summary>
        /// Wrap the clear function with the flag to force a key reload
        /// </summary>
        public override void Clear(bool forceKeyReload)
        {
            base.Clear(forceKeyReload);
            m_dataMap = null;
        }	// 6/17/04

        /// <summary>
        /// Provide backwards compatibility with the base class method
        /// </summary>
        /// <param name="comparer"></param>
        public override void Sort(IComparer comparer)
        {
            base.Sort(comparer);
            KeyedDataList keyedDS = this.DataSource as KeyedDataList;
            if (keyedDS != null)
            {
                keyedDS.Sort(new SortByLocalKeyOrder(this.Data));

            }
            this.m_dataMap = null;
            

        }	// 6/17/04


        /// <summary>
        /// Performs a wrapper to keep the index consistent with the key value pairs
        /// </summary>
        /// <param name="index">The index to remove</param>
        /// <param name="count">The number of items to remove</param>
        public override void RemoveRange(int index, int count)
        {
            base.RemoveRange (index, count);
            m_dataMap = null;
        }	// 11/16/04


        /// <summary>
        /// Wraps the addrange needs for the key data pair tables.
        /// </summary>
        /// <param name="collection">The new collection to add </param>
        public override void AddRange(IEnumerable collection)
        {
            base.AddRange (collection);
            m_dataMap = null;
        }

        protected virtual void RefreshKeyInData(Int32 index, object newKey)
        {

            KeyedDataList keyedDS = this.DataSource as KeyedDataList;
            if (keyedDS != null)
                keyedDS.RefreshKeyInData(index, newKey); 

            if (index >= this.Data.Count)
            {
                // This should not happen - EntityList size is lower as EntityDHOList (dictionary)
                throw new InvalidOperationException("The number of elements in EntityList is not the same as the number of items in EntityDHOList.");
            }	

            KeyValuePair kvp = this.Data[index];

            if (kvp.Value == null)
                throw new InvalidOperationException ("RefreshKeyInData method shouldn't be called when list is not fully loaded");
            if (!newKey.Equals (kvp.Key))
            {
                if (DataMap.Contains (kvp.Key))
                    DataMap.Remove (kvp.Key);
                DataMap.Add(newKey, index);
                this.Data[index] = new KeyValuePair (newKey, kvp.Value);
            }
        }
    }	// 11/16/04

}
