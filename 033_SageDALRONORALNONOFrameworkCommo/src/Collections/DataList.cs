using System;
using System.Collections;
using System.ComponentModel;
using Sage.DALRONO.RALNONO.Framework.DataTypes;

namespace Sage.DALRONO.RALNONO.Framework.Common.Collections
{
    /// <summary>
    /// DataList is a flexible class that can be used for representing collections of entities from a
    /// DataProvider, deferring loads from the DataProvider as much as possible, but supporting aggressive
    /// loading if powerful filters are supplied.
    /// 
    /// This class supports both data binding (implements ITypedList and IBindingList) and Designer support
    /// for use as a typed collection within a SchemaBase derived class.
    /// </summary>
    [Serializable()]
    public abstract class DataList : IBasicList, ICloneable, ITypedList, IBindingList, ISupportInitialize
    {
        private static Logger S_Log;
        /// <summary>
        /// Represents a delegate for the asynchronous page get.  See AsyncGetPage
        /// </summary>
        /// <param name="keys">Initiating keys for the page</param>
        /// <remarks>This delegate exists to enable processing of the "next" page in a collection that is waiting
        /// for the "current" page to finish after a list has been primed with keys and subjected
        /// to scrolling or movement in the list
        /// </remarks>
        internal delegate void AsyncGetPageHandler(KeyValuePairList keys);

        #region Class Data
        private static Hashtable s_ListDescriptorCache = new Hashtable();
        private static Hashtable s_ItemDescriptorCache = new Hashtable();

        private static int s_DefaultPageSize = 20;

        /// <summary>
        /// Returns the current static DefualtPageSize value for this class
        /// </summary>
        protected static int StaticDefaultPageSize
        {
            get { return s_DefaultPageSize; }
        }

        /// <summary>
        /// Indicates the general direction of scrolling within a list (i.e. UpArrow vs. DownArrow)
        /// </summary>
        public enum ScrollDirection
        {
            /// <summary>
            /// Direction isn't known, list must have been jumped to.
            /// </summary>
            Undetermined = 0,
            /// <summary>
            /// Backwards within list
            /// </summary>
            Backwards = 1,
            /// <summary>
            /// Forwards within list
            /// </summary>
            Forwards = 2
        }

        /// <summary>
        /// Kinds of events reported through OnTestEvent
        /// </summary>
        public enum TestEventKind
        {
            None = 0,
            PageLoadRequested = 1,
            ItemLoadRequested = 2,
            AsyncPageLoadRequested = 3,
            AsyncPageLoaded = 4,
            AsyncPageLoadAborted = 5,
            AsyncPageLoadRedundant = 6,
            SyncPageLoadWaiting = 7
        }
        #endregion

        #region Instance Data
        /// <summary>
        /// Index of the value most recently requested
        /// </summary>
        [NonSerialized]
        protected int m_lastIndex = -1;

        /// <summary>
        /// The DataSource that this this DataList is referring to.
        /// </summary>
        /// <seealso cref="ICollectionDataSource" />
        protected ICollectionDataSource m_dataSource;

        /// <summary>
        /// The internal structure for holding the key and reference to loaded data objects
        /// </summary>
        /// <remarks>The object references are set to null if not loaded for a particular key</remarks>
        KeyValuePairList m_data;

        /// <summary>
        /// Indicates if paging is supported for this DataList
        /// </summary>
        protected bool m_wantsPages;

        /// <summary>
        /// Indicates the general direction of scrolling within a list
        /// </summary>
        [NonSerialized]
        protected DataList.ScrollDirection m_scrollDirection;

        /// <summary>
        /// Allows for the poplation of the DataList with EntityGenerated objects
        /// </summary>
        [NonSerialized]
        protected bool s_loadingDataDirectly;

        /// <summary>
        /// The current page size for this DataList
        /// </summary>
        protected int m_pageSize;

        /// <summary>
        /// Is it legal to edit values in this DataList
        /// </summary>
        protected bool m_readOnly;

        /// <summary>
        /// Is it legal to add new items in this data list?
        /// </summary>
        protected bool m_allowAddNew;

        /// <summary>
        /// Is it legal to remove entries from this list?
        /// </summary>
        protected bool m_allowRemove;

        /// <summary>
        /// Under current conditions, can values in this list be set?
        /// </summary>
        protected bool m_allowEdit;

        [NonSerialized]
        private IAsyncResult m_asyncResult;
        [NonSerialized]
        private AsyncFetchResult m_asyncState;
        [NonSerialized]
        private AsyncGetPageHandler m_aSyncHandler;
        [NonSerialized]
        protected bool m_suspendNotification;

        private System.Type m_itemType;
        protected string m_listName;
        [NonSerialized]
        protected EntityFilter m_filter;
        protected KeyValuePairList m_bindableProperties;

        #endregion

        #region Constructors
        protected DataList()
        {
            m_wantsPages = true;
            m_allowAddNew = true;
            m_allowRemove = true;
            m_allowEdit = true;
        }

        /// <summary>
        /// Configure the DataList using the given ICollectionDataSource
        /// </summary>
        /// <param name="cds">Reference to the ICollectionDataSource to use</param>
        protected DataList(ICollectionDataSource cds)
            : this()
        {
            m_dataSource = cds;
        }

        /// <summary>
        /// First configure the DataList using the given ICollectionDataSource and then require
        /// that datapopulation be based on the filter where possible.
        /// </summary>
        /// <param name="cds">Reference to the ICollectionDataSource to use</param>
        /// <param name="filter">EntityFilter that defines the domain of the DataList</param>
        protected DataList(ICollectionDataSource cds, EntityFilter filter)
            : this(cds)
        {
            this.Filter = filter;
        }
        #endregion

        #region Data Members

        /// <summary>
        /// True once the internal data array has been created
        /// </summary>
        public bool HasAnyDataBeenLoaded
        {
            get { return m_data != null; }
        }

        /// <summary>
        /// Read access to the actual KeyValuePairList instance containing the stored data
        /// </summary>
        protected KeyValuePairList Data
        {            
            get
            {
                if (m_data == null)
                {
                    CreateDataArray();
                    m_data.ListChanged += new KeyValuePairList.KeyValuePairListEventHandler(this.m_data_ListChanged);
                    if (!IsInDesignMode && !s_loadingDataDirectly)
                    {
                        m_dataSource.LoadKeys(m_data.Keys, Filter);
                    }
                }

                return m_data;
            }
        }

        /// <summary>
        /// Static property for determining if we're in design mode
        /// </summary>
        static protected bool IsInDesignMode
        {
            get
            {
                if (!m_isInDesignMode.HasValue)
                {
                    m_isInDesignMode = System.Windows.Forms.Application.ExecutablePath.EndsWith("\\IDE\\devenv.exe");
                }
                return m_isInDesignMode.Value;
            }
        }

        static System.Nullable<bool> m_isInDesignMode = null;

        /// <summary>
        /// Read-write access to the ICollectionDataSource being used to generate keys and
        /// retrieve data.
        /// </summary>
        [Browsable(false)]
        public ICollectionDataSource DataSource
        {
            get { return m_dataSource; }
            set
            {
                if (m_dataSource != value)
                {
                    m_dataSource = value;
                    OnDataSourceChanged();
                }
            }
        }

        /// <summary>
        /// Read-write access to the ability to add add new entries to the collection
        /// within this DataList instance
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public bool AllowNew
        {
            get { return m_allowAddNew; }
            set { m_allowAddNew = value; }
        }

        /// <summary>
        /// Read-write access to the ability to remove entries from the collection 
        /// within this DataList instance
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public bool AllowRemove
        {
            get { return m_allowRemove; }
            set { m_allowRemove = value; }
        }

        /// <summary>
        /// Filter the data within Count to match the give EntityFilter
        /// </summary>
        [Browsable(false)]
        public EntityFilter Filter
        {
            get
            {
                var ds = DataSource as DataList;
                if (ds != null)
                    return ds.Filter;
                return m_filter;
            }
            set
            {
                var ds = DataSource as DataList;
                if (ds != null)
                    ds.Filter = value;
                else
                    m_filter = value;
            }
        }

        /// <summary>
        /// Returns the current page in the process of being loaded
        /// </summary>
        protected int PageBeingLoaded
        {
            get
            {
                int result = -1;
                if (m_asyncResult != null)
                {
                    AsyncFetchResult afr = m_asyncResult.AsyncState as AsyncFetchResult;
                    if (afr != null)
                    {
                        result = afr.PageBeingLoaded;
                    }
                }
                return result;
            }
        }

        /// <summary>
        /// Provides access to the array of "loaded objects" excluding null values
        /// </summary>
        [Browsable(false)]
        public ICollection LoadedValues
        {
            get
            {
                return Data.NonNullValues;
            }
        }

        /// <summary>
        /// Returns the index of the value most recently requested
        /// </summary>
        /// <remarks>This allows for fast paging.  Calling Clear on a DataList will reset the Direction
        /// back to Undetermined, as well as nulling out all of the Keys and Data members.</remarks>
        protected int LastIndex
        {
            get { return m_lastIndex; }
            set
            {
                if (WantsPages && m_lastIndex >= 0)
                {
                    if (value == -1)
                    {
                        this.m_scrollDirection = ScrollDirection.Undetermined;
                    }
                    else if (value == (m_lastIndex + 1))
                    {
                        m_scrollDirection = ScrollDirection.Forwards;
                    }
                    else if (value == (m_lastIndex - 1))
                    {
                        m_scrollDirection = ScrollDirection.Backwards;
                    }
                    else
                    {
                        m_scrollDirection = ScrollDirection.Undetermined;
                    }
                }
                m_lastIndex = value;
            }
        }

        /// <summary>
        /// Returns the Scroll direction if the DataList was last accessed using sequential calls to GetItem.
        /// </summary>
        /// <remarks>This allows for fast paging.  Calling Clear on a DataList will reset the Direction
        /// back to Undetermined, as well as nulling out all of the Keys and Data members.</remarks>
        [Browsable(false)]
        public ScrollDirection Direction
        {
            get { return m_scrollDirection; }
        }

        /// <summary>
        /// The index of the last page that could be filled in
        /// </summary>
        protected int MaxPageIndex
        {
            get
            {
                int num = Count / PageSize;

                if ((Count % PageSize) > 0)
                {
                    num++;
                }

                return (num - 1);
            }
        }

        /// <summary>
        /// Provides access to the page size used by the DataList.
        /// </summary>
        /// <remarks>
        /// The actual pagesize used by a given instance of DataList is defined at construction time, usually by 
        /// the DefaultPageSize property, which by default, returns DataList.DefaultPageSize.  This can 
        /// be overridden in derived classes to change the value for a particular class.
        /// Further, if changed, when we require a particular collection entry, we check the page loaded
        /// status of the page containing it, and perform a blocking fetch on all 
        /// non-loaded entries on the page before returning.  This results in no data
        /// "gaps" in the data but can have dramatic performance and memory implications
        /// so choose this value carefully.
        /// </remarks>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public int PageSize
        {
            get
            {
                if (WantsPages && m_pageSize == 0)
                {
                    m_pageSize = DefaultPageSize;
                }
                return m_pageSize;
            }
            set
            {
                if (value != m_pageSize)
                {
                    m_pageSize = value;
                    OnPageSizeChanged();
                }
            }
        }

        /// <summary>
        /// Defines the default page size for instances of this class if the PageSize member is not explicitly set
        /// </summary>
        public virtual int DefaultPageSize
        {
            get { return DataList.StaticDefaultPageSize; }
        }

        protected IList ListInterface
        {
            get { return this as IList; }
        }

        // Caching for Metadata, primarily for BindingList and TypedListSupport, but also for DataSource Support
        static private void CacheDescriptors (Type listType)
        {
            if (!DataList.s_ListDescriptorCache.ContainsKey(listType))
	        {
                lock (s_ListDescriptorCache.SyncRoot)
                {
                    if (!s_ListDescriptorCache.ContainsKey(listType))
                    {
                        object[] attributes = listType.GetCustomAttributes(typeof(BindableEntityListAttribute), false);
                        if (attributes.Length == 0) throw new InvalidOperationException("Sub-classes of DataList should have a BindableEntityList Attribute.");

                        BindableEntityListAttribute biAttr = (BindableEntityListAttribute)(attributes[0]);
                        PropertyDescriptorCollection descriptors = TypeDescriptor.GetProperties(biAttr.ItemType);
                        s_ItemDescriptorCache[biAttr.ItemType] = descriptors;
                        s_ListDescriptorCache.Add(listType, biAttr.ItemType);
                        
                        foreach (PropertyDescriptor descriptor in descriptors)
                        {
                            if( descriptor.PropertyType.IsSubclassOf(typeof(DataList)) )
                            {
                                DataList.CacheDescriptors(descriptor.PropertyType);
                            }
                        }
                    }
                }
	        }
        }
        #endregion

        protected virtual Logger Log
        {
          get { return DataList.ClassLogger; }
        }

        #region ITypedListImplementation
        
        public Type ItemType
        {
            get
            {
                if (m_itemType == null)
                {
                    CacheDescriptors(this.GetType());
                    m_itemType = (System.Type)s_ListDescriptorCache[this.GetType()];
                }
                return m_itemType;
            }
        }

        #region ITypedList Support

        /// <summary>
        /// Provides access to the ListName, if it has been explicitly set, otherwise generates and returns
        /// a default name.
        /// </summary>
        public string Name
        {
            get { return m_listName; }
            set { m_listName = value; }
        }

        /// <summary>
        /// Returns an instance of ICollection that represents the bindable properties of this DataList,
        /// if no properties are added, a set of all of the getable properites of the item type is returned.
        /// </summary>
        /// <remarks>
        /// This collection is used by the GetProperties methods of DataList and is used
        /// as the Collection of properties upon which to bind.
        /// </remarks>
        public IList BindableProperties
        {
            get
            {
                if (m_bindableProperties == null)
                {
                    m_bindableProperties = new KeyValuePairList();
                    m_bindableProperties.ListChanged += new KeyValuePairList.KeyValuePairListEventHandler(this.m_bindableProperties_ListChanged);
                }
                return m_bindableProperties.Keys;
            }
        }
        #endregion
        #endregion

        #region IBasicList Members
        /// <summary>
        /// Sorts the inner collection based on the given comparer;.
        /// </summary>
        /// <param name="comparer">Sort comparer, if null sorts using IComparable</param>
        public virtual void Sort(IComparer comparer)
        {
            foreach (object item in this)
            {
                // Note we enumerate to make sure all of the 
                // data is up to date
            }
            Data.Sort(comparer);
        }

        /// <summary>
        /// Removes the given range from within the collection.
        /// </summary>
        /// <param name="index">Starting index</param>
        /// <param name="count">Number of elements to remove</param>
        public virtual void RemoveRange(int index, int count)
        {
            if (AllowRemove)
            {
                if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
                {
                    Log.Debug(LogCategory.Collections, "Begin RemoveRange");
                }
                if (WantsAsync)
                {
                    if (GetPageFor(index) <= this.PageBeingLoaded)
                        this.WaitOnAsyncFetch();
                }
                foreach (object item in this)
                {
                    // Note we enumerate to make sure all of the 
                    // data is up to date
                }
                Data.RemoveRange(index, count);
                if (Log.IsInfoEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
                {
                    Log.InfoFormat(LogCategory.Collections, "{0} items Removed At Index {1}", count, index);
                }
            }
            else
            {
                throw new NotSupportedException("The Data Source does not support removal");
            }
        }

        /// <summary>
        /// Adds all of the elements within the passed collection.
        /// </summary>
        /// <remarks>
        /// At present this simply iterates over the collection passed in and Adds each item individually.  It can be
        /// overridden in derived objects to provide significantly better performance in the event of large groups of objects,
        /// pre-allocation of
        /// resources, etc.
        /// </remarks>
        /// <param name="collection">IEnumerable collection that provides access to members to add</param>
        public virtual void AddRange(IEnumerable collection)
        {
            foreach (object element in collection)
            {
                this.ListInterface.Add(element);
            }
        }
        #endregion

        #region ITypedList Members

        /// <summary>
        /// Retrieves a collection of PropertyDescriptors upon which one may bind in ListControls.
        /// </summary>
        /// <param name="listAccessors">
        /// Optional, a PropertyDescriptor array derived from an initial call to GetItemProperties
        /// for the first element, one for chained DataLists.  Allows establishment of a PropertyChain
        /// to the DataList.
        /// </param>
        /// <returns>
        /// Returns a PropertyDescriptorCollection containing (a) all of the PropertyDescriptor's from the EntityBase
        /// class that the list contains, or (b) a collection of PropertyDescriptors defined by the list.
        /// </returns>
        /// <remarks>
        /// If no properties have been defined for the DataList, this method returns a PropertyDescriptor collection containing
        /// all of the PropertyDescriptors for the EntityBase class contained in the DataList.  If BindableProperties have been
        /// defined, one is returned only for those specified properties.
        /// </remarks>
        public PropertyDescriptorCollection GetItemProperties(PropertyDescriptor[] listAccessors)
        {
            Type entityClass = this.ItemType;
            PropertyDescriptorCollection pcol = null;
            if (listAccessors != null)
            {
                PropertyDescriptor pd = listAccessors[listAccessors.Length - 1];
                if (pd.PropertyType.IsSubclassOf(typeof(DataList)))
                {
                    entityClass = (Type)DataList.s_ListDescriptorCache[pd.PropertyType];
                }
            }

            if (entityClass != null)
            {
                pcol = (PropertyDescriptorCollection)DataList.s_ItemDescriptorCache[entityClass];
                pcol = FilterProperties(pcol, listAccessors);
            }
            else
            {
                pcol = new PropertyDescriptorCollection(new PropertyDescriptor[] { });
            }

            return pcol;
        }

        protected PropertyDescriptorCollection FilterProperties(PropertyDescriptorCollection properties,
                                                        PropertyDescriptor[] listAccessors)
        {
            PropertyDescriptorCollection retPDC;
            if (this.BindableProperties.Count > 0)
            {
                ArrayList list = new ArrayList();
                string prefix;
                if (listAccessors != null)
                {
                    prefix = string.Format("{0}.", listAccessors[listAccessors.Length - 1].Name);
                }
                else
                {
                    prefix = string.Empty;
                }

                for (int i = 0; i < properties.Count; i++)
                {
                    string propertyName = string.Format("{0}{1}", prefix, properties[i].Name);
                    if (this.BindableProperties.Contains(propertyName))
                    {
                        list.Add(properties[i]);
                    }
                }
                PropertyDescriptor[] descriptors = (PropertyDescriptor[])list.ToArray(typeof(PropertyDescriptor));
                retPDC = new PropertyDescriptorCollection(descriptors);
            }
            else
            {
                retPDC = properties;
            }
            return retPDC;
        }

        /// <summary>
        /// Retrieves a canonical name for this instance.
        /// </summary>
        /// <param name="listAccessors">
        /// Optional, a PropertyDescriptor array derived from an initial call to GetItemProperties
        /// for the first element, one for chained DataLists.  Allows establishment of a PropertyChain
        /// to the DataList.
        /// </param>
        /// <returns>
        /// A string containing the name
        /// </returns>
        public virtual string GetListName(PropertyDescriptor[] listAccessors)
        {
            string retStr;
            if (m_listName == null)
            {
                retStr = string.Format("DataList+{0}", this.ItemType.Name);
                if (listAccessors != null)
                {
                    retStr += string.Format("+{0}", listAccessors[listAccessors.Length - 1].Name);
                }
            }
            else
            {
                retStr = m_listName;
            }

            return retStr;
        }
        #endregion

        #region IList Members
        /// <summary>
        /// True if this DataList prevents modification items of data through the List interface. 
        /// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public bool IsReadOnly
        {
            get { return m_readOnly; }
            set
            {
                m_readOnly = value;
            }
        }

        /// <summary>
        /// Internal function to retrieve data at a given index
        /// </summary>
        /// <remarks>
        /// Note that this function sets LastIndex before retrieving data!
        /// </remarks>
        protected object ResolveAndGetValue(int index)
        {
            if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
            {
                Log.DebugFormat(LogCategory.Collections, "In ResolveAndGetValue for index {0}", index.ToString());
            }
            LastIndex = index;

            KeyValuePair pair = Data[index];
            if (pair.Value == null)
            {
                GetPairData(index);
                pair = Data[index];
            }
                
            // If we need to build data for non-loaded pages, and we're at a point 
            // where we need that, make the call
            if (WantsPages && index >= 0 && WantsAsync && m_aSyncHandler == null)
            {
                if (PageLoadThresholdReached(index))
                    AsyncLoadNextPage(index);
            }

            if (pair.Value == null)
            {
                OnTestEvent(TestEventKind.ItemLoadRequested, pair.Key);
                if (Log.IsWarnEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
                {
                    Log.WarnFormat(LogCategory.Collections, "MISSING DATA! Index {0}, Key {1}", index.ToString(), pair.Key);
                }
                throw new MissingDataException(pair.Key);
            }

            return pair.Value;
        }
        /// <summary>
        /// Internal function to alter data at a given index
        /// </summary>
        protected void SetItemValue(int index, object value)
        {
            if (AllowEdit)
            {
                // Remove the old data element association
				KeyValuePair pair = Data[index];
                if (pair.Value != null)
                {
                    object oldUserVal = this.TransformFromUserData(pair.Value);
                    object oldKey = m_dataSource.GetKey(oldUserVal);
                    this.OnRemoveData(index, oldKey, pair.Value);
                }
                pair.Value = value;
                if (value != null && m_dataSource != null)
                {
                    object userVal = this.TransformFromUserData(value);
                    object key = m_dataSource.GetKey(userVal);
                    this.OnWriteData(index, key, value);
                }
                OnListChanged(new ListChangedEventArgs(ListChangedType.ItemChanged, index, index));
            }
            else
            {
                throw new System.NotSupportedException("You may not alter the contents of this list");
            }
        }

		/// <summary>
		/// Internal function to alter data at a given index
		/// </summary>
		object IList.this[int index]
		{
			get
			{
				return ResolveAndGetValue(index);
			}
			set
			{
				SetItemValue(index, value);
			}
		}

        /// <summary>
        /// Allow subclasses to modify the raw data, for example when storing integers within a float before
        /// saving in a datalist.
        /// </summary>
        /// <param name="rawData">The data retrieved from the DataSource, originating from the DataProvider</param>
        /// <returns>The data transformed as desired (or left as is if not overridden</returns>
        protected virtual object TransformToStoredData(object rawData)
        {
            return rawData;
        }

        /// <summary>
        /// Allow subclasses to modify the raw data, for example when storing integers within a float before
        /// saving in a datalist.
        /// </summary>
        /// <param name="userData">The data retrieved from the external source</param>
        /// <returns>The data transformed as desired (or left as is if not overridden</returns>
        protected virtual object TransformFromUserData(object userData)
        {
            return userData;
        }

        private void GetPairData(int index)
        {
            if (Log.IsInfoEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
            {
                Log.InfoFormat(LogCategory.Collections, "Begin GetPairData for index {0}", index.ToString());
            }
            KeyValuePair pair = Data[index];

            // If we want pages, are we gonna be on the border of not having all non-null data?  
            if (WantsPages)
            {
                int page = GetPageFor(index);
                GetPage(page);
            }
            else
            {
                IEnumerable objects = m_dataSource.GetDataRange(new object[] { pair.Key });
                if (objects != null)
                {
                    foreach (object data in objects)
                    {
                        if (Log.IsInfoEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
                        {
                            Log.InfoFormat(LogCategory.Collections, "Data Item for index {0} retrieved in GetPairData", index.ToString());
                        }
                        pair.Value = TransformToStoredData(data);
                    }
                }
                else
                {
                    pair.Value = null;
                }
            }
            this.Data[index] = pair;

            if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
            {
                Log.Debug(LogCategory.Collections, "End GetPairData");
            }
        }

        void IList.Remove(object value)
        {
            if (AllowRemove)
            {
                if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
                {
                    Log.Debug(LogCategory.Collections, "Begin Remove");
                }
                int index = this.ListInterface.IndexOf(value);
                if (-1 != index)
                {
                    this.RemoveAt(index);
                }
            }
            else
            {
                throw new NotSupportedException("The Data Source does not support removal");
            }
        }

        public void RemoveAt(int index)
        {
            if (AllowRemove)
            {
                if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
                {
                    Log.Debug(LogCategory.Collections, "Begin RemoveAt");
                }
                if (WantsAsync)
                {
                    if (GetPageFor(index) <= this.PageBeingLoaded)
                        this.WaitOnAsyncFetch();
                }
                this.Data.RemoveAt(index);
                if (Log.IsInfoEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
                {
                    Log.InfoFormat(LogCategory.Collections, "Item Removed At Index {0}", index);
                }
            }
            else
            {
                throw new NotSupportedException("The Data Source does not support removal");
            }
        }

        int IList.Add(object value)
        {
            if (!AllowNew)
            {
                throw new NotSupportedException("This collection does not support AddNew.");
            }
            if (Log.IsInfoEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
            {
                Log.InfoFormat(LogCategory.Collections, "Begin Add object {0}", value);
            }
            object key = m_dataSource.GetKey(this.TransformFromUserData(value));
            if (Log.IsInfoEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
            {
                Log.InfoFormat(LogCategory.Collections, "New object assigned key value of {0}", key);
            }

            // We know we need access to the entire collection and we don't want new entries
            // getting inserted before a load is complete.
            this.WaitOnAsyncFetch();
            int index = this.Data.Add(new KeyValuePair(key, value));
            if (Log.IsInfoEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
            {
                Log.InfoFormat(LogCategory.Collections, "End Add, returning {0} as index", index.ToString());
            }
            return index;
        }

        void IList.Insert(int index, object value)
        {
            if (!AllowNew)
            {
                throw new NotSupportedException("This collection does not support insertion.");
            }
            if (Log.IsInfoEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
            {
                Log.InfoFormat(LogCategory.Collections, "Insert {0} At Index {1}", value, index.ToString());
            }
            object key = m_dataSource.GetKey(this.TransformFromUserData(value));
            if (Log.IsInfoEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
            {
                Log.InfoFormat(LogCategory.Collections, "New object assigned key value of {0}", key);
            }
            KeyValuePair pair = new KeyValuePair(key, value);
            this.WaitOnAsyncFetch();
            this.Data.Insert(index, pair);
            
            if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
            {
                Log.Debug(LogCategory.Collections, "End Insert");
            }
        }

        bool IList.Contains(object value)
        {
            IList list = this.ListInterface;
            return (-1 != list.IndexOf(value));
        }

        public virtual void Clear()
        {
            Clear(false);
        }

        
        public virtual void Clear(bool forceKeyReload)
        {
            if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
            {
                Log.Debug(LogCategory.Collections, "Clearing the DataList");
            }
            // if we're still loading, mark it as cancelled so we don't mess up our Data!
            if (this.m_asyncResult != null)
            {
                AsyncFetchResult afr = m_asyncResult.AsyncState as AsyncFetchResult;
                if (afr != null)
                {
                    afr.WasCancelled = true;
                }
            }
            if (m_data != null)
            {
                this.Data.Clear();
            }
            DataList dl = DataSource as DataList;
            if (dl != null)
            {
                dl.Clear();
                if (forceKeyReload)
                {
                    dl.m_data = null;
                }
            }
        }

        int IList.IndexOf(object value)
        {
            int i = 0;
            bool found = false;

            if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
            {
                Log.DebugFormat(LogCategory.Collections, "Searching for IndexOf object {0}", value);
            }

            m_dataSource.GetKey(this.TransformFromUserData(value));
            foreach (KeyValuePair pair in Data)
            {
                if ((pair.Value != null) && (pair.Value.Equals(value)))
                {
                    found = true; break;
                }
                i++;
            }
            if (!found)
            {
                i = -1;
            }

            if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
            {
                Log.DebugFormat(LogCategory.Collections, "IndexOf returing {0} for object {1}", i, value);
            }
            return i;
        }

        /// <summary>
        /// Returns false if Add or Remove are supported
        /// </summary>
        [Browsable(false)]
        public bool IsFixedSize
        {
            get { return (!AllowNew && !AllowRemove); }
        }
        #endregion

        #region ICollection Members

        /// <summary>
        /// Returns true if this DataList is allows paging
        /// </summary>
        /// <seealso cref="#PageSize" />
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public bool WantsPages
        {
            get { return this.m_wantsPages; }
            set 
            {
                if (value != m_wantsPages)
                {
                    m_wantsPages = value;
                    OnWantsPagesChanged();
                }
            }
        }

        /// <summary>
        /// Read-only property that indicates if the DataSource performs Async Load Operations.
        /// </summary>
        /// <seealso cref="DataSource" />
        [Browsable(false)]
        public bool WantsAsync
        {
            get { return m_dataSource.SupportsAsyncFetch; }
        }
        /// <summary>
        /// Returns true if async is supported.
        /// </summary>
        [Browsable(false)]
        public bool IsSynchronized
        {
            get { return WantsAsync; }
        }
        /// <summary>
        /// The number of items within this collection.
        /// </summary>
        [Browsable(false)]
        public virtual int Count
        {
            get { return Data.Count; }
        }

        /// <summary>
        /// Copies the DataList to an array
        /// </summary>
        /// <param name="array">Target array</param>
        /// <param name="index">First index in the target array to fill in </param>
        public virtual void CopyTo(Array array, int index)
        {
            if (array == null)
            {
                throw new System.ArgumentNullException("array", "Destination array must not be null.");
            }

            if ((index < 0))
            {
                throw new System.ArgumentOutOfRangeException("index", index, "Index into destination array must not be less than zero");
            }

            if ((array.Rank > 1) ||
                index >= array.Length ||
                (Data.Count > (array.Length - index)))
            {
                throw new System.ArgumentException("Desination array may not be multidimensional, and there must be enough room to hold the entire source array, starting at the specified index.");
            }

            for (int i = index, j = 0; (j < Count) && (i < array.Length); j++, i++)
            {
                array.SetValue(ListInterface[j], i);
            }
        }

        /// <summary>
        /// In sync versions of DataList, just returns Data.SyncRoot.  In Async versions of DataList,
        /// should always sync on the DataSource.SyncRoot.
        /// </summary>
        [Browsable(false)]
        public object SyncRoot
        {
            get { return Data.SyncRoot; }
        }

        #endregion

        #region IEnumerable Members
        /// <summary>
        /// Class used for support of IEnumerable for this collection
        /// </summary>
        /// <remarks>
        /// A single instance of this sub-class is created for each call to GetEnumerator, and state
        /// is maintained within the sub-class of DataListEnumerator and within the DataList itself
        /// for performance.
        /// </remarks>
        protected class DataListEnumerator :  IEnumerator
        {
            private int m_itemCount;
            private IList m_collection;
            private object m_current;
            private int m_index = -1;

            protected internal DataListEnumerator(DataList collection, int count)
            {
                m_collection = collection;
                m_itemCount = count;
            }

            #region IEnumerator Members

            /// <summary>
            /// Resets the enumerator to the beginning of the collection
            /// </summary>
            public void Reset()
            {
                m_index = -1;
            }

            public object Current
            {
                get { return m_current; }
            }

            public virtual bool MoveNext()
            {
                bool retVal;
                // For performance, we don't create new objects to subclass
                // for each access, we just use members.
                if (retVal = ((++m_index) < m_itemCount))
                {
                    // Added complexity here checks the next item without incrementing the index
                    // until we find one that is appropriate.
                    m_current = m_collection[m_index];
                    while (m_current == null && (retVal = ((++m_index) < m_itemCount)))
                        m_current = m_collection[m_index];
                }
                return (retVal && m_current != null);
            }
            #endregion
        }

        /// <summary>
        /// Returns an IEnumerator object for use in foreach statements
        /// </summary>
        /// <returns></returns>
        public virtual IEnumerator GetEnumerator()
        {
            if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
            {
                Log.Debug(LogCategory.Collections, 
                         "Returning a new instance of DataListEnumerator from DataList");
            }
            return new DataListEnumerator(this, Count);
        }
        #endregion

        #region IBindingList Members
        /// <summary>
        /// Does nothing
        /// </summary>
        /// <param name="property"></param>
        public void AddIndex(System.ComponentModel.PropertyDescriptor property)
        {
        }

        /// <summary>
        /// Does nothing
        /// </summary>
        /// <param name="property"></param>
        /// <param name="direction"></param>
        public void ApplySort(PropertyDescriptor property, ListSortDirection direction)
        {
        }

        /// <summary>
        /// Returns null
        /// </summary>
        public System.ComponentModel.PropertyDescriptor SortProperty
        {
            get
            {
                return null;
            }
        }

        /// <summary>
        /// Returns 0
        /// </summary>
        /// <param name="property"></param>
        /// <param name="key"></param>
        /// <returns></returns>
        public int Find(System.ComponentModel.PropertyDescriptor property, object key)
        {
            return 0;
        }

        /// <summary>
        /// Returns false
        /// </summary>
        public bool SupportsSorting
        {
            get
            {
                return false;
            }
        }

        /// <summary>
        /// Returns false
        /// </summary>
        public bool IsSorted
        {
            get
            {
                return false;
            }
        }

        /// <summary>
        /// Returns false
        /// </summary>
        public bool SupportsSearching
        {
            get
            {
                return false;
            }
        }

        /// <summary>
        /// returns SortDirection.Ascending
        /// </summary>
        public System.ComponentModel.ListSortDirection SortDirection
        {
            get
            {
                return System.ComponentModel.ListSortDirection.Ascending;
            }
        }

        /// <summary>
        /// Returns true
        /// </summary>
        public virtual bool SupportsChangeNotification
        {
            get
            {
                return true;
            }
        }

        /// <summary>
        /// Does nothing
        /// </summary>
        public void RemoveSort()
        {
        }
        #endregion

        #region IList Members
        /// <summary>
        /// Fully implements IList.AddNew, calls DataSource.CreateNew and stores the resulting data along with the key.
        /// </summary>
        /// <returns>The newly created object</returns>
        public object AddNew()
        {
            if (AllowNew)
            {
                object key;
                object entity = null;
                m_dataSource.CreateNew(out key, out entity);
                if (key != null)
                {
                    if (entity != null)
                    {
                        entity = TransformToStoredData(entity);
                    }
                    KeyValuePair pair = new KeyValuePair(key, entity);

                    Data.Add(pair);
                }
                return entity;
            }
            else
            {
                throw new NotSupportedException("This DataList does not support adding new items");
            }
        }
        #endregion 

        /// <summary>
        /// Read/Write access to determine if, under a given circumstance, the contents of this DataList
        /// may be altered through the DataList.IList or DataList.IBindingList interfaces.  This can be used
        /// to keep the list from being edited by databinding issues, etc.
        /// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public bool AllowEdit
        {
            get { return m_allowEdit; }
            set { m_allowEdit = value; }
        }

        
        #region IBindingList Members

        /// <summary>
        /// Removes the index property from IBindingList, otherwise does nothing
        /// </summary>
        /// <param name="property">Ignored</param>
        public void RemoveIndex(PropertyDescriptor property)
        {
        }
        #endregion

        /// <summary>
        /// Removes EntityBase objects from the list of key/value Data pairs.  Keys remain
        /// intact and the collection is still valid to retrieve data from.
        /// </summary>
        public void ClearData()
        {
            if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
            {
                Log.Debug(LogCategory.Collections, "Clearing DataList Data");
            }

            for (int i = 0; i < Data.Count; i++)
            {
                Data[i].Value = null;
            }

            if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
            {
                Log.Debug(LogCategory.Collections, "Leaving DataList.ClearData");
            }
        }

        #region ICloneable Members
        /// <summary>
        /// Creates a copy of this DataList
        /// </summary>
        public abstract object Clone();

        /// <summary>
        /// Defines a mechanism for deep-copying a DataList from another to this one.
        /// </summary>
        /// <remarks>
        /// Keys and values that implement ICloneable are cloned, all others are copied by reference.
        /// This doesn't actually clone the DataSource, it relies on
        /// us maintaining the same key Ordering. Sub-classes to this should
        /// be sure to copy the DataSource object reference as well as they have information about it.
        /// Also note that the type checks here prevent copying interleaving types.  A DataList instance
        /// may only be copied from another instance of DataList, one cannot copy from an array, etc.
        /// </remarks>
        /// <param name="oldList">The Data source DataList</param>
        public virtual void CopyFrom(DataList oldList)
        {
            Helpers.CheckForNullReference(oldList, "oldList");
            
            m_listName = oldList.m_listName;
            
			s_loadingDataDirectly = true;
			
			CreateDataArray();
			// Data array is now instantiated and empty.
			foreach (KeyValuePair pair in oldList.Data)
			{
				object key = pair.Key;
				ICloneable cloneable = key as ICloneable;
				if (cloneable != null)
				{
					key = cloneable.Clone();
				}
				object value = pair.Value;
				cloneable = value as ICloneable;
				if (cloneable != null)
				{
					value = cloneable.Clone();
				}
				Data.Add(new KeyValuePair(key, value));
			}

			s_loadingDataDirectly = false;
            
            Data.ListChanged += new KeyValuePairList.KeyValuePairListEventHandler(this.m_data_ListChanged);

        }
        #endregion

        /// <summary>
        /// A little non-static helper function to prevent needless code duplication
        /// </summary>
        private void CreateDataArray()
        {
            if (this.IsSynchronized)
            {
                m_data = new SyncKeyValuePairList();
            }
            else
            {
                m_data = new KeyValuePairList();
            }
        }

        /// <summary>
        /// Stop listening to change events
        /// </summary>
        protected virtual void DetachFromData()
        {
            if (m_data != null)
            {
                m_data.ListChanged -= new KeyValuePairList.KeyValuePairListEventHandler(this.m_data_ListChanged);
            }
            m_data = null;
            m_lastIndex = -1;
        }

        /// <summary>
        /// Initiate an Async Fetch for the next or previous page if the keyIndex's page is the next/prev page
        /// to the current one in the collection.  
        /// </summary>
        /// <param name="keyIndex">Determines the direction to go</param>
        protected void AsyncLoadNextPage(int keyIndex)
        {
            if (this.Direction != ScrollDirection.Undetermined)
            {
                int currentIndex = GetPageFor(keyIndex);
                currentIndex += ((Direction == ScrollDirection.Forwards) ? 1 : -1);
                if (currentIndex >= 0 && currentIndex <= MaxPageIndex)
                {
                    if (!IsPageLoaded(currentIndex) && !IsLoadingPage(currentIndex))
                    {
                        if (Log.IsInfoEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
                        {
                            Log.InfoFormat(LogCategory.Collections,
                                      "Initiating Async Fetch of Page {1} for index {0}",
                                      keyIndex.ToString(),
                                      currentIndex.ToString());
                        }
                        OnTestEvent(TestEventKind.AsyncPageLoadRequested, currentIndex);
                        AsyncGetPage(currentIndex);
                    }
                    else
                    {
                        if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
                        {
                            Log.DebugFormat(LogCategory.Collections,
                                     "Async Fetch skipped for Page {0}, index {1}.  Page already loaded.",
                                     currentIndex.ToString(),
                                     keyIndex.ToString());
                        }
                        OnTestEvent(TestEventKind.AsyncPageLoadRedundant, currentIndex);
                    }
                }
            }
        }

        /// <summary>
        /// Load all of the keys based on the given EntityFilter
        /// </summary>
        /// <param name="filter">EntityFilter defining the domain of the DataList</param>
        public virtual void Load(EntityFilter filter)
        {
            if (filter == null)
                filter = Filter;
            LoadHelper(filter);
        }

        public virtual void LoadAll()
        {
            LoadHelper(null);
        }

        public virtual void LoadAll(EntitySortOrder order)
        {
            LoadHelper(order);
        }

        protected virtual void LoadHelper(EntitySortOrder filter)
        {
            try
            {
                s_loadingDataDirectly = true;
                

                if (Log.IsInfoEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
                {
                    Log.Info(LogCategory.Collections, "Begin LoadAll");
                }

                // In the process of load, file off all of the already loaded data.
                KeyValuePairList oldData = m_data;

                m_data = null;
                DetachFromData();
                
                IEnumerable objects;
                LoadAllData(filter, out objects);

                // Look for each item in the enumeration in the current data list, skipping if it
                // exists 
                foreach (object userData in objects)
                {
                    object key = m_dataSource.GetKey(userData);
                    KeyValuePair kvp = null;

                    // If we have a stored set of prior data, look for a current assignment and skip 
                    // it if we already have the object resolved!
                    if (oldData != null)
                    {
                        int index = oldData.IndexOfKey(key);
                        if (-1 != index)
                        {
                            kvp = oldData[index];
                        }
                    }
                    if (kvp != null && kvp.Value != null)
                    {
                        Data.Add(kvp);
                    }
                    else
                    {
                        object storedData = TransformToStoredData(userData);
                        Data.Add(new KeyValuePair(key, storedData));
                    }
                }
                
                if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
                {
                    Log.Debug(LogCategory.Collections, "End LoadAll");
                }
            }
            finally
            {
                s_loadingDataDirectly = false;
            }
        }

        protected void LoadData(KeyValuePairList keys, out IEnumerable objects)
        {
            ArrayList allKeys = null;

            if (Log.IsInfoEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
            {
                Log.InfoFormat(LogCategory.Collections, "Begin LoadData for {0} keys", keys.Count);
            }
            allKeys = new ArrayList(keys.Count);
            
            foreach (KeyValuePair keyPair in keys)
            {
                allKeys.Add(keyPair.Value);
            }

            objects = m_dataSource.GetDataRange(allKeys);
            #region Unit Test Logging
            if (Log.IsInfoEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
            {
                int count = 0;
                System.Collections.IEnumerator enumerator = objects.GetEnumerator();
                while (enumerator.MoveNext())
                    count++;

                Log.InfoFormat(LogCategory.Collections, "Loaded data object for {1} keys", count.ToString(), keys.Count.ToString());
            }
            #endregion
        }
        protected void LoadAllData(EntitySortOrder filter, out IEnumerable objects)
        {
            objects = m_dataSource.GetAllData(filter);
            #region Unit Test Logging
            if (Log.IsInfoEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
            {
                // define the function as enumerating using the MoveNext pattern
                // and counting the elements
                int count = 0;
                System.Collections.IEnumerator enumerator = objects.GetEnumerator();
                if (Log.IsInfoEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
                {
                    while (enumerator.MoveNext())
                        count++;

                    Log.InfoFormat(LogCategory.Collections, "Loaded {0} data objects", count.ToString());
                }
            }
            #endregion
        }

        /// <summary>
        /// Determines if the given page is loaded
        /// </summary>
        /// <param name="page">zero-based index of page to retrieve, based on current pagesize</param>
        /// <returns>True if the page is loaded</returns>
        protected bool IsPageLoaded(int page)
        {
            int startindex, endindex;
            GetPageRange(page, out startindex, out endindex);
            bool retVal = true;
            while (startindex < endindex)
            {
                if (startindex < Data.Count)
                {
                    if (Data[startindex++].Value != null)
                        continue;
                }
                retVal = false;
                break;
            }

            return retVal;
        }

        protected bool IsLoadingPage(int page)
        {
            return (page == PageBeingLoaded);
        }

        /// <summary>
        /// Returns the page for a given index
        /// </summary>
        /// <param name="index">The index of interest</param>
        /// <returns>The zero-based page index that contains the requested index</returns>
        protected int GetPageFor(int index)
        {
            if (index < PageSize || PageSize <= 0)
                return 0;
            else
                return (int)(index / PageSize);
        }
        protected void GetPage(int page)
        {
            if (Log.IsInfoEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
            {
                Log.InfoFormat(LogCategory.Collections, "In GetPage for page {0}", page.ToString());
            }
            
            OnTestEvent(TestEventKind.SyncPageLoadWaiting, page);
            this.WaitOnAsyncFetch();
            bool needsLoad = !IsPageLoaded(page);
            if (needsLoad)
            {
                OnTestEvent(TestEventKind.PageLoadRequested, page);
                KeyValuePairList keyList = GetPageKeys(page);
                if (keyList.Count > 0)
                {
                    
                    IEnumerable objects;
                    LoadData(keyList, out objects);
                    WriteDataRange(keyList, objects);

                    if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
                    {
                        int counter = 0;
                        System.Collections.IEnumerator enumerator = objects.GetEnumerator();
                        while (enumerator.MoveNext()) 
                            counter++;

                        Log.DebugFormat(LogCategory.Collections, 
                                 "GetPage loaded {0} objects",
                                 counter.ToString());
                    }
                }
            }
        }

        protected void GetPageRange(int page, out int startIndex, out int endIndex)
        {
            startIndex = page * PageSize;
            endIndex = System.Math.Min((startIndex + PageSize), Data.Count);
        }

        protected virtual KeyValuePairList GetPageKeys(int page)
        {
            int startIndex, endIndex;
            GetPageRange(page, out startIndex, out endIndex);
            if (startIndex > this.Count)
            {
                return new KeyValuePairList();
            }
                        
            // Now look for unloaded pages and load those keys for which data is loaded
            KeyValuePairList retKeys = new KeyValuePairList(PageSize);
            for (; startIndex < endIndex; startIndex++)
            {
                
                KeyValuePair keyPair = Data[startIndex];
                if (keyPair.Value == null)
                {
                    retKeys.Add(new KeyValuePair(startIndex, keyPair.Key));
                }
            }
            if (Log.IsInfoEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
            {
                Log.InfoFormat(LogCategory.Collections,
                      "GetPageKeys found {0} keys unloaded out of {1} total for page {2}",
                      retKeys.Count.ToString(),
                      PageSize.ToString(),
                      page.ToString());
            }
            return retKeys;
        }

        protected void WriteDataRange(KeyValuePairList keyData, IEnumerable objects)
        {
            foreach (object data in objects)
            {
                object key = m_dataSource.GetKey(data);
                foreach (KeyValuePair keyPair in keyData)
                {
                    int index = (int)keyPair.Key;

                    // Make sure we have a matching set here!!!
                    if (keyPair.Value.Equals(key))
                    {
                        KeyValuePair dataPair = Data[index];

                        // Possible race condition (since we're obtaining data outside of the sync, here's 
                        // where we detect whether we're fetching the same data twice and if we do just ignore it.
                        if (null != dataPair.Value)
                        {
                            if (Log.IsInfoEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
                            {
                                Log.InfoFormat(LogCategory.Collections,
                                      "Value {0} for key {1}, index {2} was already present in the collection in WriteDataRange",
                                      dataPair.Value,
                                      dataPair.Key,
                                      index);
                            }
                        }
                        else
                        {
                            // Transform the data here so that any pair aggregation, etc. isn't repeated.
                            dataPair.Value = TransformToStoredData(data);

                            #region Unit Test Logging
                            if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
                            {
                                Log.DebugFormat(LogCategory.Collections,
                                         "Key {0} assigned value of {1} at index {2}",
                                         dataPair.Key,
                                         dataPair.Value,
                                         index.ToString());
                            }
                            #endregion
                        }
                    }
                }
                
            }
            
        }

        /// <summary>
        /// Performs an inplace reload of the data, data and keys are reset, etc.  Events are not fired,
        /// caller must follow this up with a ListChanged, CollectionChanged, etc. call if needed
        /// </summary>
        /// <remarks>
        /// This is method called by DataContext.ClearCache, derived classes should aggregate operations by
        /// overriding Clear and performing their actions as needed in the new index order.
        /// </remarks>
        public void Reset()
        {
            if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
            {
                Log.Debug(LogCategory.Collections, "In Reset");
            }

            if (m_data != null)
            {
                // Suspend Notification for bulk ops
                m_suspendNotification = true;
                try
                {
                    this.Clear(true);
                    m_dataSource.LoadKeys(m_data.Keys, this.Filter);
                }
                finally
                {
                    m_suspendNotification = false;
                }
            }

            if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
            {
                Log.Debug(LogCategory.Collections, "Leaving Reset");
            }
        }

        #region Collection change event handling and firing
        private void m_data_ListChanged(object sender, KeyValuePairListChangedEventArgs e)
        {
            switch (e.Type)
            {
            case KeyValuePairListChangedType.Cleared:
                OnClear();
                OnListChanged(new ListChangedEventArgs(ListChangedType.Reset, 0, 0));
                break;
            case KeyValuePairListChangedType.Inserted:
                KeyValuePair insertPair = (KeyValuePair)e.NewValue;
                OnAddData(e.Index, insertPair.Key, insertPair.Value);
                OnListChanged(new ListChangedEventArgs(ListChangedType.ItemAdded, e.Index, -1));
                break;
            case KeyValuePairListChangedType.Removed:
                KeyValuePair removedPair = (KeyValuePair)e.NewValue;
                OnRemoveData(e.Index, removedPair.Key, removedPair.Value);
                OnListChanged(new ListChangedEventArgs(ListChangedType.ItemDeleted, e.Index, -1));
                break;
            case KeyValuePairListChangedType.Set:
                KeyValuePair setPair = (KeyValuePair)e.NewValue;
                OnWriteData(e.Index, setPair.Key, setPair.Value);
                OnListChanged(new ListChangedEventArgs(ListChangedType.ItemChanged, e.Index, -1));
                break;
            }
        }

        protected virtual void OnClear()
        {
            // Default no-op
        }

        protected virtual void OnWriteData(int index, object key, object data)
        {
            // Default no-op
        }

        protected virtual void OnAddData(int index, object key, object data)
        {
            // Default no-op
        }

        protected virtual void OnRemoveData(int index, object key, object data)
        {
            // Default no-op
        }
        #endregion

        protected void WaitOnAsyncFetch()
        {
            if (WantsAsync)
            {
                if (m_asyncResult != null)
                {
                    if (m_asyncResult.AsyncWaitHandle != null)
                    {
                        if (Log != null)
                        {
                            if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
                            {
                                Log.Debug(LogCategory.Collections, "Waiting on pending AsyncFetch");
                            }
                        }
                        // the async callback may have cleared m_asyncResult in the meantime,
                        // so check it again before waiting.
                        if (m_asyncResult != null)
                        {
                            if (m_asyncResult.AsyncWaitHandle != null)
                            {
                                m_asyncResult.AsyncWaitHandle.WaitOne();
                            }
                        }
                    }
                }
            }
        }

        #region Property change event handling and firing
        private ListChangedEventHandler m_ListChanged;

        protected virtual void OnWantsPagesChanged()
        {
            // Default noop
        }
        protected virtual void OnPageSizeChanged()
        {
            // Default noop
        }
        protected virtual void OnDataSourceChanged()
        {
            // Default NoOp
        }
        #endregion

        protected bool PageLoadThresholdReached(int index)
        {
            if (this.Direction == ScrollDirection.Undetermined)
            {
                return false; // don't know where we're going, so don't call for a new page
            }
            else if (Direction == ScrollDirection.Forwards)
            {
                return index % PageSize > (PageSize / 2);
            }
            else
            {
                return index % PageSize < (PageSize / 2);
            }
        }

        protected void AsyncGetPage(int page)
        {
            if (Log.IsInfoEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
            {
                Log.InfoFormat(LogCategory.Collections, "Begin AsyncGetPage for page {0}", page.ToString());
            }
            WaitOnAsyncFetch();
            if (!this.IsLoadingPage(page) && !this.IsPageLoaded(page))
            {
                KeyValuePairList keys = GetPageKeys(page);
                if (keys.Count > 0)
                {
                    // Grab a handler and assign a thread for loading the data
                    m_aSyncHandler = new AsyncGetPageHandler(this.AsyncLoadPageData);
                    m_asyncState = new AsyncFetchResult(page);
                    m_asyncResult = m_aSyncHandler.BeginInvoke(keys, new AsyncCallback(this.AsyncFetchCallback), m_asyncState);
                }
            }
            if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
            {
                Log.Debug(LogCategory.Collections, "End AsyncGetPage");
            }
        }

        private void AsyncLoadPageData(KeyValuePairList keys)
        {
            IEnumerable objects;
            if (Log.IsInfoEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
            {
                Log.InfoFormat(LogCategory.Collections, "Begin AsyncLoadPageData for {0} keys", keys.Count.ToString());
            }

            this.LoadData(keys, out objects);

            if (!m_asyncState.WasCancelled)
            {
                WriteDataRange(keys, objects);
                OnTestEvent(TestEventKind.AsyncPageLoaded, m_asyncState.PageBeingLoaded);
            }
            else
            {
                OnTestEvent(TestEventKind.AsyncPageLoadAborted, m_asyncState.PageBeingLoaded);
                if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
                {
                    Log.Debug(LogCategory.Collections, "AsyncLoadPageData was cancelled");
                }
            }
            if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Collections))
            {
                Log.Debug(LogCategory.Collections, "Finished with AsyncLoadPageData");
            }
        }

        protected void AsyncFetchCallback(IAsyncResult result)
        {
            Helpers.CheckForNullReference(result, "result");
            if (m_aSyncHandler != null)
                m_aSyncHandler.EndInvoke(result);
            m_aSyncHandler = null;
            m_asyncResult = null;
            m_asyncState = null;
        }

        /// <summary>
        /// State of a pending asynchronous page load
        /// </summary>
        private class AsyncFetchResult
        {
            private readonly int m_pageBeingLoaded;
            private bool m_wasCancelled;

            public AsyncFetchResult(int page)
            {
                m_pageBeingLoaded = page;
            }

            internal bool WasCancelled
            {
                get { return m_wasCancelled; }
                set { m_wasCancelled = value; }
            }

            internal int PageBeingLoaded
            {
                get { return m_pageBeingLoaded; }
            }
        }

        #region IListSource Members

        /// <summary>
        /// Event that fires whenever the contents of this collection are changed.
        /// </summary>
        public event System.ComponentModel.ListChangedEventHandler ListChanged
        {
            add { m_ListChanged += value; }
            remove { m_ListChanged -= value; }
        }

        protected virtual void OnListChanged(System.ComponentModel.ListChangedEventArgs e)
        {
            System.ComponentModel.ListChangedEventHandler handler = m_ListChanged;

            if ((handler != null) && (!m_suspendNotification))
            {
                handler(this, e);
            }
        }
        #endregion

        [System.Diagnostics.Conditional("UNIT_TESTS")]
        protected void OnTestEvent(TestEventKind testEvent, int page)
        {
        }

        [System.Diagnostics.Conditional("UNIT_TESTS")]
        protected void OnTestEvent(TestEventKind testEvent, object key)
        {
        }

        #region ISupportInitialize Members

        /// <summary>
        /// Suspends list changed notifications until end initialization is called.  Used by 
        /// Designer support.
        /// </summary>
        public void BeginInit()
        {
            m_suspendNotification = true;
        }

        /// <summary>
        /// Resumes list changed notifications
        /// </summary>
        public void EndInit()
        {
            m_suspendNotification = false;
        }

        #endregion

        #region BindableProperties Key/Value Pair List Events
        private void m_bindableProperties_ListChanged(object sender, KeyValuePairListChangedEventArgs e)
        {
            switch (e.Type)
            {
            case KeyValuePairListChangedType.Cleared:
                OnListChanged(new ListChangedEventArgs(ListChangedType.Reset, -1));
                break;
            case KeyValuePairListChangedType.Inserted:
            case KeyValuePairListChangedType.Set:
                PropertyDescriptor propDesc = this.GetDescriptorForPropertyName(this.ItemType, (string)e.NewValue.Key);
                this.m_bindableProperties[e.Index].Value = propDesc;
                if (e.Type == KeyValuePairListChangedType.Set)
                {
                    OnListChanged(new ListChangedEventArgs(ListChangedType.PropertyDescriptorChanged, propDesc));
                }
                else
                {
                    OnListChanged(new ListChangedEventArgs(ListChangedType.PropertyDescriptorAdded, propDesc));
                }
                break;
            case KeyValuePairListChangedType.Removed:
                PropertyDescriptor propDesc_remove = this.GetDescriptorForPropertyName(this.ItemType, (string)e.NewValue.Key);
                OnListChanged(new ListChangedEventArgs(ListChangedType.PropertyDescriptorDeleted, propDesc_remove));
                break;
            }
        }

        private System.ComponentModel.PropertyDescriptor GetDescriptorForPropertyName(Type parentType, string propertyName)
        {
            PropertyDescriptor propDesc = null;
            PropertyDescriptorCollection pdc = (PropertyDescriptorCollection)s_ItemDescriptorCache[parentType];
            if (pdc != null)
            {
                string namePart;
                string[] remainingNames = null;
                if (propertyName.IndexOf('.') != -1)
                {
                    string[] parts = propertyName.Split('.');
                    namePart = parts[0];

                    remainingNames = new string[parts.Length - 1];
                    System.Array.Copy(parts, 1, remainingNames, 0, remainingNames.Length);
                }
                else
                {
                    namePart = propertyName;
                }

                foreach (PropertyDescriptor pd in pdc)
                {
                    if (pd.Name == namePart)
                    {
                        propDesc = pd;
                        break;
                    }
                }

                if (remainingNames != null)
                {
                    string resolvedName = string.Join(".", remainingNames);
                    Type nextParent = null;
                    if (propDesc.PropertyType.IsSubclassOf(typeof(DataList)))
                    {
                        nextParent = (Type)s_ListDescriptorCache[propDesc.PropertyType];
                    }
                    else
                    {
                        nextParent = propDesc.PropertyType;
                    }
                    propDesc = GetDescriptorForPropertyName(nextParent, resolvedName);
                }
            }

            if (propDesc == null)
            {
                throw new ArgumentException(string.Format("'{0}' is not a valid property of type {1}", propertyName, this.ItemType.FullName));
            }

            return propDesc;
        }
        #endregion

        protected static Logger ClassLogger
        {
            get
            {
                if (S_Log == null)
                {
                    S_Log = new Logger(typeof(DataList));
                }
                return S_Log;
            }
        }
    }


}
