using System;
using System.Collections;

namespace Sage.DALRONO.RALNONO.Framework.Common.Collections
{
    /// <summary>
    /// This is the class that wraps the key value pairs in a container
    /// </summary>
    [Serializable]
    public class KeyValuePairList : CollectionBase
    {
        /// <summary>
        /// This is the definition of the list change event handler
        /// </summary>
        public delegate void KeyValuePairListEventHandler(Object sender, KeyValuePairListChangedEventArgs e); 

        // Contains our collection of keys
        private IList m_keysList;

        // List change delegates
        private SafeDelegate m_listChangedHandler;

        #region Constructors

        /// <summary>
        /// Contstructs a new list for a collection of KeyValue pairs.
        /// </summary>
        public KeyValuePairList()
        {
        }

        /// <summary>
        /// Contructs a new list for a collection of KeyValue pairs,
        /// initializing the collection to the specified capacity.
        /// </summary>
        /// <param name="capacity">
        /// The initial capacity of the collection.
        /// </param>
        public KeyValuePairList(int capacity)
        {
            InnerList.Capacity = capacity;
        }


        #endregion

        #region Methods

        /// <summary>
        /// Removes a range of items from the collection.
        /// </summary>
        /// <param name="index">
        /// The initial index of the range of items to remove.
        /// </param>
        /// <param name="count">
        /// The number of items to remove.
        /// </param>
        public virtual void RemoveRange(int index, int count)
        {
            InnerList.RemoveRange(index, count);
        }	// 6/4/04

        /// <summary>
        /// Sorts the collection.
        /// </summary>
        /// <param name="comparer">
        /// The <see cref="IComparer"/> object used to sort the collection.
        /// </param>
        public virtual void Sort(IComparer comparer)
        {
            InnerList.Sort(comparer);
        }	// 6/4/04


        /// <summary>
        /// Adds a new entry to this collection.
        /// </summary>
        /// <param name="entry">
        /// The <see cref="KeyValuePair"/> object being added to the collection.
        /// </param>
        public virtual int Add(KeyValuePair entry)
        {
            // Add entry and return index
            int index = List.Add(entry);

            return index;
        }




        /// <summary>
        /// Finds the specified entry in the index and returns the index.
        /// </summary>
        /// <param name="entry">
        /// The <see cref="KeyValuePair"/> object to find.
        /// </param>
        /// <returns>
        /// The index that corresponds to the requested entry,
        /// or -1 if the entry could not be found in the index.
        /// </returns>
        public virtual int IndexOf(KeyValuePair entry)
        {
            return this.InnerList.IndexOf(entry); // 7/22/04
        }

        /// <summary>
        /// Finds the specified entry in the index and returns the index.
        /// </summary>
        /// <param name="key">
        /// The key of the <see cref="KeyValuePair"/> object to find.
        /// </param>
        /// <returns>
        /// The index that corresponds to the requested entry,
        /// or -1 if the entry could not be found in the index.
        /// </returns>
        public virtual int IndexOfKey(object key)
        {
            int index = 0;
            foreach (KeyValuePair kvp in this.InnerList)
            {
                if (kvp.Key.Equals(key))
                {
                    return index;
                }
                index++;
            }

            return -1;
        }


        /// <summary>
        /// Returns whether or not an object already exists in the collection.
        /// </summary>
        /// <param name="entry">
        /// The <see cref="KeyValuePair"/> object to find within the collection.
        /// </param>
        /// <returns>
        /// True if the object is found in the collection.
        /// </returns>
        public virtual bool Contains(KeyValuePair entry)
        {
            return this.InnerList.Contains(entry);
        }

        /// <summary>
        /// Returns whether or not a key exists in the collection.
        /// </summary>
        /// <param name="entry">
        /// The <see cref="KeyValuePair"/> object to find within the collection.
        /// </param>
        /// <returns>
        /// True if the key is found in the collection.
        /// </returns>
        public virtual bool ContainsKey(KeyValuePair entry)
        {
            return (-1 != this.IndexOfKey(entry.Key));
        }

        /// <summary>
        /// Returns whether or not a key exists in the collection.
        /// </summary>
        /// <param name="key">
        /// The key to search for within the collection.
        /// </param>
        /// <returns>
        /// True if the key is found in the collection.
        /// </returns>
        public virtual bool ContainsKey(object key)
        {
            return (-1 != this.IndexOfKey(key));
        }


        /// <summary>
        /// Removes the entry at the specified index from this collection.
        /// </summary>
        /// <param name="index">
        /// The index of the entry to remove.
        /// </param>
        public virtual void Remove(int index)
        {
            // Check range, which lets the function fail if data strays too far
            RangeCheck(this, index);

            // Remove entry
            List.RemoveAt(index);
        }

        /// <summary>
        /// Inserts the specified <see cref="KeyValuePair"/> object to this collection
        /// at the specified index.
        /// </summary>
        /// <param name="index">
        /// The index of the collection where the item will be inserted.
        /// </param>
        /// <param name="entry">
        /// The entry to insert.
        /// </param>
        public virtual void Insert(int index, KeyValuePair entry)
        {
            List.Insert(index, entry);
        }

        /// <summary>
        /// Copies the elements of this collection to a one dimension array,
        /// starting at the index specified.
        /// </summary>
        /// <param name="array">
        /// The destination array for the collection object.
        /// </param>
        /// <param name="index">
        /// The starting index value in the array object.
        /// </param>
        public virtual void CopyTo(KeyValuePair[] array, int index)
        {
            List.CopyTo(array, index);
        }

        /// <summary>
        /// Removes all entries from this collection.
        /// </summary>
        public new virtual void Clear()
        {
            base.Clear();
        }

        #endregion

        #region Properties

        /// <summary>  
        /// Get all the keys in the list in the order they were added.
        /// </summary>
        /// <value>An <see cref="ICollection"/> containing all the keys in the list.</value>
        /// <remarks>
        /// <para>
        /// Retrieving the <see cref="Keys"/> property is an O(1) operation; use this 
        /// property to get a collection of the keys in the list.
        /// </para>
        /// <para> 
        /// The returned collection is <b>not a static copy</b>; instead, the 
        /// <see cref="ICollection"/> refers back to the keys in the original
        /// <see cref="KeyValuePairList"/>.  Changes made to the
        /// <see cref="KeyValuePairList"/> will be reflected in the
        /// <see cref="ICollection"/>. 
        /// </para>
        /// </remarks>
        public IList Keys
        {
            get
            {
                if (m_keysList == null)
                {
                    m_keysList = new KeyCollection(this);
                }
                return m_keysList;
            }
        }

        /// <summary>  
        /// Get all the values in the list in the order they were added
        /// </summary>
        /// <value>An <see cref="ICollection"/> containing all the values in the list.</value>
        /// <remarks>
        /// <para>
        /// Retrieving the <see cref="Values"/> property is an O(1) operation; use this 
        /// property to get a collection of the values in the list.
        /// </para>
        /// <para> 
        /// The returned collection is <b>not a static copy</b>; instead, the 
        /// <see cref="ICollection"/> refers back to the values in the original
        /// <see cref="KeyValuePairList"/>.  Changes made to the
        /// <see cref="KeyValuePairList"/> will be reflected in the
        /// <see cref="ICollection"/>. 
        /// </para>
        /// </remarks>
        public IEnumerable Values
        {
            get { return new ValueCollection(this); }
        }


        /// <summary>  
        /// Get all the non-null values in the list in the order they were added
        /// </summary>
        /// <value>An <see cref="ICollection"/> containing all the values in the list that are non-null.</value>
        /// <remarks>
        /// <para>
        /// Retrieving the <see cref="NonNullValues"/> property is an O(1) operation; use this 
        /// property to get a collection of the values in the list.
        /// </para>
        /// <para> 
        /// The returned collection is <b>not a static copy</b>; instead, the 
        /// <see cref="ICollection"/> refers back to the values in the original
        /// <see cref="KeyValuePairList"/>.  Changes made to the
        /// <see cref="KeyValuePairList"/> will be reflected in the
        /// <see cref="ICollection"/>. 
        /// </para>
        /// </remarks>
        public ICollection NonNullValues
        {
            get { return new NonNullValueCollection(this); }
        }

        /// <summary>
        /// Returns whether or not access to this collection is synchonized
        /// </summary>
        /// <value>True if synchonized</value>
        public virtual bool IsSynchronized
        {
            get { return this.InnerList.IsSynchronized; }
        }

        /// <summary>
        /// Returns the synchronized root object for this collection.
        /// </summary>
        public virtual object SyncRoot
        {
            get { return this.InnerList.SyncRoot; }
        }

        #endregion

        #region Indexers

        /// <summary>
        /// Indexer to get/set values in a particular index.
        /// </summary>
        public virtual KeyValuePair this[int index]
        {
            get
            {
                RangeCheck(this, index);

                return (KeyValuePair)this.List[index];
            }
            set
            {
                RangeCheck(this, index);

                this.List[index] = value;
            }
        }


        #endregion

        #region ListChanged events


        /// <summary>
        /// Event which occurs when the list is changed
        /// </summary>
        public event KeyValuePairListEventHandler ListChanged
        {
            add { m_listChangedHandler = SafeDelegate.CombineUnique(m_listChangedHandler, value); }
            remove { m_listChangedHandler = SafeDelegate.Remove(m_listChangedHandler, value); }
        }


        /// <summary>
        /// Raise the <see cref="ListChanged"/> event.
        /// </summary>
        /// <param name="type">the type of change that occurred</param>
        /// <param name="index">the item affected (if any)</param>
        /// <param name="newValue">the new value</param>
        /// <param name="oldValue">the old value</param>
        protected void OnListChanged(KeyValuePairListChangedType type, int index, object newValue, object oldValue)
        {
            SafeDelegate subscribers = this.m_listChangedHandler;

            if (subscribers != null)
            {
                subscribers.InvokeSafe(this, new KeyValuePairListChangedEventArgs(type, index, (KeyValuePair)newValue, (KeyValuePair)oldValue));
            }
        }


        #endregion

        #region Overrides

        /// <summary>
        /// Raise the ListChanged event.
        /// </summary>
        protected override void OnClearComplete()
        {
            base.OnClearComplete();

            OnListChanged(KeyValuePairListChangedType.Cleared, -1, null, null);
        }

        /// <summary>
        /// Raise the <see cref="ListChanged"/> event after an
        /// item has been inserted in the list.
        /// </summary>
        protected override void OnInsertComplete(int index, object value)
        {
            base.OnInsertComplete(index, value);

            OnListChanged(KeyValuePairListChangedType.Inserted, index, value, null);
        }

        /// <summary>
        /// Raise the <see cref="ListChanged"/> event after an
        /// item has been removed from the list.
        /// </summary>
        protected override void OnRemoveComplete(int index, object value)
        {
            base.OnRemoveComplete(index, value);

            OnListChanged(KeyValuePairListChangedType.Removed, index, value, null);
        }

        /// <summary>
        /// Raise the <see cref="ListChanged"/> event after an
        /// item has been updated in the list.
        /// </summary>
        protected override void OnSetComplete(int index, object oldValue, object newValue)
        {
            base.OnSetComplete(index, oldValue, newValue);

            OnListChanged(KeyValuePairListChangedType.Set, index, newValue, oldValue);
        }

        #endregion
        /// <summary>
        /// Performs a check for a valid index or throws a subscript exception
        /// </summary>
        /// <param name="list">The list to query</param>
        /// <param name="index">The index to range check.</param>
        protected static void RangeCheck(IList list, int index)
        {
            if (index < 0 || index >= list.Count)
            {
                throw new ArgumentOutOfRangeException("index", index,
                    "Index must be greater than zero and less than the size of the List");
            }
        }


        #region KeyCollection Class

        /// <summary>  
        /// This class holds all the keys for a <see cref="KeyValuePairList"/>.
        /// </summary>
        private sealed class KeyCollection : IList
        {
            /// <summary>  
            /// Initializes a KeyCollection instance.
            /// </summary>
            internal KeyCollection(KeyValuePairList list)
            {
                m_list = list;
            }
            // Private instance data
            private KeyValuePairList m_list;

            #region IList Members

            /// <summary>  
            /// This property is always false
            /// </summary>
            public bool IsReadOnly
            {
                get
                {
                    return false;
                }
            }

            object IList.this[int index]
            {
                get
                {
                    return m_list[index].Key;
                }
                set
                {
                    m_list[index] = new KeyValuePair(value, m_list[index].Value);
                }
            }

            /// <summary>
            /// Remove the item at the specified index.
            /// </summary>
            /// <param name="index">index of item to remove</param>
            public void RemoveAt(int index)
            {
                m_list.RemoveAt(index);
            }

            int IList.Add(Object value)
            {
                return m_list.Add(new KeyValuePair(value, null));
            }
            void IList.Insert(int index, Object value)
            {
                m_list.Insert(index, new KeyValuePair(value, null));
            }
            void IList.Remove(Object value)
            {
                throw new NotSupportedException("Cannot call Remove through this class");
            }
            bool IList.Contains(Object value)
            {
                foreach (KeyValuePair kvp in m_list)
                {
                    if (kvp.Key.Equals(value))
                        return true;
                }
                return false;
            }
            public void Clear()
            {
                m_list.Clear();
            }
            int IList.IndexOf(Object value)
            {
                int index = -1;
                foreach (KeyValuePair kvp in m_list)
                {
                    index++;
                    if (kvp.Key.Equals(value))
                        return index;
                }
                return -1;
            }


            /// <summary>
            /// <i>Read-only</i><br/>
            /// Returns whether or not the list's size is fixed.
            /// </summary>
            public bool IsFixedSize { get { return false; } }

            #endregion

            #region ICollection Members

            /// <summary>
            /// Returns whether or not access to this collection is synchonized
            /// </summary>
            public bool IsSynchronized
            {
                get
                {
                    return this.m_list.IsSynchronized;
                }
            }

            /// <summary>
            /// Returns the number of members of this collection
            /// </summary>
            public int Count
            {
                get
                {
                    return this.m_list.Count;
                }
            }

            /// <summary>
            /// Copying is not supported for the keys.
            /// </summary>
            public void CopyTo(Array array, int index)
            {
                throw new InvalidOperationException("You cannot call CopyTo on a KeyCollection");
            }

            /// <summary>
            /// Returns the synchronized root object for this collection.
            /// </summary>
            public object SyncRoot
            {
                get
                {
                    return this.m_list.SyncRoot;
                }
            }

            #endregion

            #region IEnumerable Members

            /// <summary>
            /// Returns an enumerator over the keys.
            /// </summary>
            public IEnumerator GetEnumerator()
            {
                return new KeysEnumerator(this.m_list);
            }

            #endregion

            #region KeysEnumerator Class
            private sealed class KeysEnumerator : IEnumerator
            {
                internal KeysEnumerator(KeyValuePairList list)
                {
                    this.m_list = list;
                }

                private KeyValuePairList m_list;
                private int m_index = -1;

                #region IEnumerator Members
                public void Reset()
                {
                    this.m_index = -1;
                }

                public object Current
                {
                    get { return this.m_list[this.m_index].Key; }
                }

                public bool MoveNext()
                {
                    return (++this.m_index < this.m_list.Count);
                }
                #endregion
            }
            #endregion
        }
        #endregion

        #region ValueCollection Class

        /// <summary>  
        /// This class holds all the values for a <see cref="KeyValuePairList"/>.
        /// </summary>
        private class ValueCollection : IEnumerable
        {
            /// <summary>  
            /// Initializes a ValueCollection instance.
            /// </summary>
            internal ValueCollection(KeyValuePairList list)
            {
                this.m_list = list;
            }
            // Private instance data
            private KeyValuePairList m_list;

            public IEnumerator GetEnumerator()
            {
                return new ValueEnumerator(this.m_list);
            }

            #region ValueEnumerator Class
            private class ValueEnumerator : IEnumerator
            {
                internal ValueEnumerator(KeyValuePairList list)
                {
                    this.m_list = list;
                }

                private KeyValuePairList m_list;
                private int m_index = -1;

                #region IEnumerator Members
                public void Reset()
                {
                    this.m_index = -1;
                }

                public object Current
                {
                    get { return this.m_list[this.m_index].Value; }
                }

                public bool MoveNext()
                {
                    return (++this.m_index < this.m_list.Count);
                }
                #endregion
            }
            #endregion
        }
        #endregion

        #region NonNullValueCollection Class

        /// <summary>  
        /// This class holds all the non-null values for a <see cref="KeyValuePairList"/>.
        /// </summary>
        private class NonNullValueCollection : ICollection
        {
            /// <summary>  
            /// Initializes a NonNullValueCollection instance.
            /// </summary>
            internal NonNullValueCollection(KeyValuePairList list)
            {
                this.m_list = list;
            }
            // Private instance data
            private KeyValuePairList m_list;


            #region ICollection Members

            public void CopyTo(Array array, int startIndex)
            {
                for (int i = 0; i < this.m_list.Count; i++)
                {
                    if (this.m_list[i].Value != null)
                    {
                        array.SetValue(this.m_list[i].Value, startIndex++);
                    }
                }
            }

            public void CopyTo(KeyValuePair[] array, int startIndex)
            {
                for (int i = 0; i < this.m_list.Count; i++)
                {
                    if (this.m_list[i].Value != null)
                    {
                        array.SetValue(this.m_list[i], startIndex++);
                    }
                }
            }

            /// <summary>
            /// Returns the number of members of this collection
            /// </summary>
            public int Count
            {
                get
                {
                    int count = 0;
                    for (int i = 0; i < this.m_list.Count; i++)
                    {
                        if (this.m_list[i].Value != null)
                        {
                            count++;
                        }
                    }

                    return count;
                }
            }

            /// <summary>
            /// Returns whether or not access to this collection is synchonized
            /// </summary>
            public bool IsSynchronized
            {
                get
                {
                    return this.m_list.IsSynchronized;
                }
            }

            /// <summary>
            /// Returns the synchronized root object for this collection.
            /// </summary>
            public object SyncRoot
            {
                get
                {
                    return this.m_list.SyncRoot;
                }
            }

            #endregion

            #region IEnumerable Members

            public IEnumerator GetEnumerator()
            {
                return new NonNullValueEnumerator(this.m_list);
            }

            #endregion

            #region ValueEnumerator Class
            private class NonNullValueEnumerator : IEnumerator
            {
                internal NonNullValueEnumerator(KeyValuePairList list)
                {
                    this.m_list = list;
                }

                private KeyValuePairList m_list;
                private int m_index = -1;

                #region IEnumerator Members

                public bool MoveNext()
                {
                    ++this.m_index;
                    if ((this.m_index < this.m_list.Count))
                    {
                        while ((this.m_index < this.m_list.Count)
                            && (this.m_list[this.m_index].Value == null))
                        {
                            this.m_index++;

                        }

                        return ((this.m_index < this.m_list.Count)
                            && (this.m_list[this.m_index].Value != null));
                    }

                    return false;
                }

                public object Current
                {
                    get
                    {
                        if (this.m_index >= this.m_list.Count)
                        {
                            return null;
                        }

                        return this.m_list[this.m_index].Value;
                    }
                }

                public void Reset()
                {
                    this.m_index = -1;
                }

                #endregion
            }
            #endregion
        }
        #endregion
    }	// End class KeyValuePairList


    /// <summary>
    /// This class is a version of KeyValuePairList which is fully synced
    /// </summary>
    [Serializable]
    public class SyncKeyValuePairList : KeyValuePairList
    {
        #region Constructors

        /// <summary>
        /// Contstructs a new synchronized list for a collection of KeyValue pairs.
        /// </summary>
        public SyncKeyValuePairList()
        {
        }	// 6/7/04


        /// <summary>
        /// Contructs a new synchronized list for a collection of KeyValue pairs,
        /// initializing the collection to the specified capacity.
        /// </summary>
        /// <param name="capacity">
        /// The initial capacity of the collection.
        /// </param>
        public SyncKeyValuePairList(int capacity) : base(capacity)
        {
        }	// 6/7/04

        #endregion


        #region Methods

        /// <summary>
        /// Adds a new entry to this synchronized collection.
        /// </summary>
        /// <param name="entry">
        /// The <see cref="KeyValuePair"/> object being added to the collection.
        /// </param>
        public override int Add(KeyValuePair entry)
        {
            // Get lock
            lock (this.SyncRoot)
            {
                // Got lock, add entry
                return base.Add(entry);
           }	// 6/7/04

        }	// 6/7/04


        /// <summary>
        /// Finds the specified entry in the index and returns the index.
        /// </summary>
        /// <param name="entry">
        /// The <see cref="KeyValuePair"/> object to find.
        /// </param>
        /// <returns>
        /// The index that corresponds to the requested entry,
        /// or -1 if the entry could not be found in the index.
        /// </returns>
        public override int IndexOf(KeyValuePair entry)
        {
            // Get lock
            lock (this.SyncRoot)
            {
                // Got lock, lookup key
                return base.IndexOf(entry);
            }	// 6/7/04

        }	// 6/7/04



        /// <summary>
        /// Returns whether or not an object already exists in the synchronized collection.
        /// </summary>
        /// <param name="entry">
        /// The <see cref="KeyValuePair"/> object to find within the collection.
        /// </param>
        /// <returns>
        /// True if the object is found in the collection.
        /// </returns>
        public override bool Contains(KeyValuePair entry)
        {
            // Get lock
            lock (this.SyncRoot)
            {
                // Got lock, test for existence
                return base.Contains(entry);
            }	// 6/7/04

        }	// 6/7/04



        /// <summary>
        /// Removes the entry at the specified index from this synchronized collection.
        /// </summary>
        /// <param name="index">
        /// The index of the entry to remove.
        /// </param>
        public override void Remove(int index)
        {
            // Get lock
            lock (this.SyncRoot)
            {
                // Remove
                KeyValuePairList.RangeCheck(this, index);

                // Got lock, remove the item at the specified index
                RemoveAt(index);
            }	// 6/7/04

        }	// 6/7/04



        /// <summary>
        /// Inserts the specified <see cref="KeyValuePair"/> object to this synchronized collection
        /// at the specified index.
        /// </summary>
        /// <param name="index">
        /// The index of the collection where the item will be inserted.
        /// </param>
        /// <param name="entry">
        /// The entry to insert.
        /// </param>
        public override void Insert(int index, KeyValuePair entry)
        {
            // Get lock
            lock (this.SyncRoot)
            {
                // Got lock
                base.Insert(index, entry);
             }	// 6/7/04
        }	// 6/7/04



        /// <summary>
        /// Copies the elements of this synchronized collection to a one dimension array,
        /// starting at the index specified.
        /// </summary>
        /// <param name="array">
        /// The destination array for the collection object.
        /// </param>
        /// <param name="index">
        /// The starting index value in the array object.
        /// </param>
        public override void CopyTo(KeyValuePair[] array, int index)
        {
            // Get lock
            lock (this.SyncRoot)
            {
                // Copy items to array
                base.CopyTo(array, index);
          }	// 6/7/04

        }	// 6/7/04

        /// <summary>
        /// Finds the entry with the specified key in this synchronized collection.
        /// </summary>
        /// <param name="key">
        /// The key of the <see cref="KeyValuePair"/> object to find.
        /// </param>
        /// <returns>
        /// The index of the entry, or -1 if not found.
        /// </returns>
        public override int IndexOfKey(object key)
        {
            lock (this.SyncRoot)
            {
                return base.IndexOfKey(key);
            }
        }

        /// <summary>
        /// Removes a range of items from this synchronized collection.
        /// </summary>
        /// <param name="index">
        /// The initial index of the range of items to remove.
        /// </param>
        /// <param name="count">
        /// The number of items to remove.
        /// </param>
        public override void RemoveRange(int index, int count)
        {
            lock (this.SyncRoot)
            {
                base.RemoveRange(index, count);
            }
        }

        /// <summary>
        /// Sorts this synchronized collection.
        /// </summary>
        /// <param name="comparer">
        /// The <see cref="IComparer"/> object used to sort the collection.
        /// </param>
        public override void Sort(IComparer comparer)
        {
            lock (this.SyncRoot)
            {
                base.Sort(comparer);
            }
        }

        /// <summary>
        /// Removes all entries from this synchronized collection.
        /// </summary>
        public override void Clear()
        {
            lock (this.SyncRoot)
            {
                base.Clear();
            }
        }



        #endregion


        #region Properties

        /// <summary>
        /// Returns whether or not access to this synchronized collection is synchonized
        /// </summary>
        public override bool IsSynchronized
        {
            get { return true; }
        }	// 6/7/04
        #endregion

        #region Indexers

        /// <summary>
        /// Indexer to get/set values in a particular index.
        /// </summary>
        /// <remarks>
        /// This version of the method is synchronized.
        /// </remarks>
        public override KeyValuePair this[int index]
        {
            get
            {
                // Get lock
                lock (this.SyncRoot)
                {
                    // Got lock
                    KeyValuePairList.RangeCheck(this, index);

                    return base[index];
                }	// 6/7/04

            }
            set
            {
                // Get lock
                lock (this.SyncRoot)
                {
                    // Got lock
                    KeyValuePairList.RangeCheck(this, index);

                    base[index] = value;
                }	// 6/7/04

            }

        }	// 6/7/04
        #endregion
    }	// End class SyncKeyValuePairList


    /// <summary>
    /// This is the collection change event arguments that go with the 
    /// handler for the list behavior
    /// </summary>
    public class KeyValuePairListChangedEventArgs : EventArgs
    {
        private readonly KeyValuePairListChangedType m_type;
        private readonly int m_index;

        private readonly KeyValuePair m_newValue;
        private readonly KeyValuePair m_oldValue;


        /// <summary>
        /// This is the primary entry that does the handling for the key value pair.
        /// </summary>
        /// <param name="type">The type of event</param>
        /// <param name="index">The currently indexed object</param>
        /// <param name="value">The new key value pair with the new assignment</param>
        /// <param name="oldValue">The original value that was in the mapping table</param>
        public KeyValuePairListChangedEventArgs(KeyValuePairListChangedType type, int index, KeyValuePair value, KeyValuePair oldValue)
        {
            this.m_type = type;
            this.m_index = index;
            this.m_newValue = value;
            this.m_oldValue = oldValue;
        }	// End KeyValuePairListChangedEventArgs

        /// <summary>
        /// The type of event
        /// </summary>
        public KeyValuePairListChangedType Type
        {
            get { return this.m_type; }
        }	// End Type

        /// <summary>
        /// The indexed position
        /// </summary>
        public int Index
        {
            get { return this.m_index; }
        }	// End Index

        /// <summary>
        /// The new value
        /// </summary>
        public KeyValuePair NewValue
        {
            get { return this.m_newValue; }
        }	// End NewValue

        /// <summary>
        /// The old value
        /// </summary>
        public KeyValuePair OldValue
        {
            get { return this.m_oldValue; }
        }	// End OldValue
    }	// End KeyValuePairListChangedEventArgs

}
