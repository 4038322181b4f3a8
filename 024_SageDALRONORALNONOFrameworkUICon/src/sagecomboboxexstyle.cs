using System;
using System.Data;
using System.Windows.Forms;
using System.ComponentModel;
using System.Collections;
using Sage.DALRONO.RALNONO.Framework.Common;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
	/// <summary>
	/// This class defines the state and default functionality for SageComboBox.
	/// </summary>
	/// <seealso cref="SageComboBoxEx">SageComboBoxEx Control</seealso>
	/// <example>Custom SageComboBoxEx Style</example>
	public class SageComboBoxExStyle : SageTextBoxStyle, ISageComboBoxEx
	{
        //***********************************************************
        // Fields
        //***********************************************************

		/// <summary>Default Style for a dropdown list</summary>
		public const ComboBoxStyle DefaultDropDownStyle = ComboBoxStyle.DropDown;
		/// <summary>Default Border Style</summary>
		public const BorderStyle DefaultBorderStyle = BorderStyle.None;
		/// <summary>Default Autocomplete mode</summary>
		public const AutoCompleteMode DefaultAutoCompleteMode = AutoCompleteMode.Append;
		/// <summary>Default IntegralHeight</summary>
		public const bool DefaultIntegralHeight = true;
		/// <summary>Default MaxDropDownItems</summary>
		public const int DefaultMaxDropDownItems = 7;
		/// <summary>Default DropDownOnKeyPress</summary>
		public const bool DefaultDropDownOnKeyPress = true;
		/// <summary>Default MatchCase</summary>
		public const bool DefaultMatchCase = false;
		/// <summary>Default DropShadowEnabled</summary>
		public const bool DefaultDropShadowEnabled = true;

        ComboBoxStyle m_dropDownStyle = DefaultDropDownStyle;
        BorderStyle m_borderStyle = DefaultBorderStyle;
		AutoCompleteMode m_autoCompleteMode = DefaultAutoCompleteMode;
        object m_dataSource = null;
        bool m_bIntegralHeight = DefaultIntegralHeight;
        int m_iMaxDropDownItems = DefaultMaxDropDownItems;
        bool m_bDropDownOnKeyPress = DefaultDropDownOnKeyPress;
        bool m_bMatchCase = DefaultMatchCase;
        bool m_bDropShadowEnabled = DefaultDropShadowEnabled;
        string m_displayMember = "";
		
		private ObjectCollection m_Items;
		private SafeDelegate m_dataSourceChanged;

		//***********************************************************
		// Construtor
		//***********************************************************
        /// <summary>
        /// Estabishes an instance of the SageComboBoxEx class.
        /// </summary>
        public SageComboBoxExStyle()
        {
        }

        //***********************************************************
        // Public Properties
        //***********************************************************

		/// <summary>
		/// Sets or Gets the DropDownStyle for SageComboBoxEx
		/// </summary>
        ///<value>ComboBoxStyle</value>
		public ComboBoxStyle DropDownStyle
		{
			get {return m_dropDownStyle;}

			set
			{
				if (m_dropDownStyle != value)
				{
					if (value != ComboBoxStyle.DropDown && value != ComboBoxStyle.DropDownList)
					{
						throw new InvalidExpressionException("\"ComboBoxStyle." + value.ToString() + "\" is not supported for " + GetType() + ".");
					}

					m_dropDownStyle = value;
				}
			}
		}

		/// <summary>
        /// Sets or Gets the BorderStyle for SageComboBoxEx.
		/// </summary>
        /// <value>BorderStyle</value>
		public BorderStyle BorderStyle
		{
			get {return m_borderStyle;}

			set
			{
				if (m_borderStyle != value)
				{
					m_borderStyle = value;
				}
			}
		}

		/// <summary>
        /// Sets or Gets the AutoCompleteMode for SageComboBoxEx.
		/// </summary>
        /// <value>AutoCompleteMode</value>
		public AutoCompleteMode AutoCompleteMode
		{
			get {return m_autoCompleteMode;}

			set
			{
				if (m_autoCompleteMode != value)
				{
					if (value != AutoCompleteMode.Append && value != AutoCompleteMode.None)
					{
						throw new InvalidExpressionException("\"AutoCompleteMode." + value.ToString() + "\" is not supported for " + GetType() + ".");
					}

					m_autoCompleteMode = value;
				}
			}
		}

		/// <summary>
        /// Gets or Sets the DataSource for SageComboBoxEx.
		/// </summary>
        /// <value>Object</value>
		[Browsable(false)]
		public object DataSource
		{
			get {return m_dataSource;}
			set
			{
				if (m_dataSource != value)
				{
					m_dataSource = value;

					OnDataSourceChanged(new EventArgs());
				}
			}
		}

		///<summary>Events raised when DataSource of the SageComboBoxEx has changed</summary>
		public event EventHandler DataSourceChanged
		{
			add    {m_dataSourceChanged = SafeDelegate.CombineUnique(m_dataSourceChanged, value);}
			remove {m_dataSourceChanged = SafeDelegate.Remove(m_dataSourceChanged, value);}
		}

		///<summary>Raise the DataSourceChanged event</summary>
		protected virtual void OnDataSourceChanged(EventArgs args)
		{
			m_dataSourceChanged?.Invoke(new object[] { this, args });
		}

		/// <summary>
        /// Gets the item collection of SageComboBoxEx.
		/// </summary>
        ///<value>ItemCollection</value> 
		public ISageObjectCollection Items
		{
			get
			{
				if (m_Items == null)
				{
					m_Items = new ObjectCollection(this);
				}

				return m_Items;
			}
		}

		/// <summary>
        /// Sets or Gets a value that indicates if height of the SageComboBoxEx to multiples of the ItemHeight property.
		/// </summary>
        /// <value>bool</value>
		public bool IntegralHeight
		{
			get {return m_bIntegralHeight;}

			set
			{
				if (m_bIntegralHeight != value)
				{
					m_bIntegralHeight = value;
				}
			}
		}

		/// <summary>
        /// Sets or Gets the maximum number of items to be shown in the drop-down portion of SageComboBoxEx.
		/// </summary>
        /// <value>int</value>
		public int MaxDropDownItems
		{
			get {return m_iMaxDropDownItems;}

			set
			{
				if (m_iMaxDropDownItems != value)
				{
					m_iMaxDropDownItems = value;
				}
			}
		}
		/// <summary>
        /// Sets or Gets the value that indicates whether the drop-down portion of a SageComboBoxEx 
		/// can display items that match the characters pressed on the keyboard.
		/// </summary>
        /// <value>bool</value>
		public bool DropDownOnKeyPress
		{
			get {return m_bDropDownOnKeyPress;}

			set
			{
				if (m_bDropDownOnKeyPress != value)
				{
					m_bDropDownOnKeyPress = value;
				}
			}
		}

		/// <summary>
        /// Sets or Gets a value that indicates whether the SageComboBoxEx has a drop shadow effect.
		/// </summary>
        /// <value>bool</value>
		public bool DropShadowEnabled
		{
			get {return m_bDropShadowEnabled;}

			set
			{
				if (m_bDropShadowEnabled != value)
				{
					m_bDropShadowEnabled = value;
				}
			}
		}
		/// <summary>
        /// Sets or Gets a value to allow for case-sensitive searches 
		/// within the SageComboBoxEx for showing matched item(s) in drop-down box.
		/// </summary>
        /// <value>bool</value>
        /// <Remarks>If <b>DropDowOnKeyPress</b> property is set to false, <b>MatchCase</b> has no effect.</Remarks>
		public bool MatchCase
		{
			get {return m_bMatchCase;}

			set
			{
				if (m_bMatchCase != value)
				{
					m_bMatchCase = value;
				}
			}
		}

        /// <summary>
        /// Gets or sets the property of the collection to display as item text in a SageComboBoxEx.
        /// </summary>
        /// <value>string</value>
        /// <remarks>
        /// <note type="note">When this property is set, the control retrieves the values in the specified property of all objects in the collection used to populate the item list, and lists one value per line using the values to generate the item labels.</note>
        /// </remarks>

        public string DisplayMember
        {
            get {return m_displayMember;}

            set
            {
                if (m_displayMember != value)
                {
                    m_displayMember = value;
                }
            }
        }
        //***********************************************************
        // Public Methods
        //***********************************************************
		/// <summary>
		/// Overrides the virtual Clone Interface method to create
		/// a copy of the current instance of SageComboBoxEx.
		/// </summary>
		/// <returns>A copy of the current instance</returns>
		public override object Clone()
		{
			SageComboBoxExStyle style = base.Clone() as SageComboBoxExStyle;
			if (style != null)
			{
				style.ResetItems();
				
				if (DataSource == null && Items.Count > 0)
				{
					object[] items = new object[this.Items.Count];
					Items.CopyTo(items , 0);

					style.Items.Clear();
					style.Items.AddRange(items);
				}
			}

			return style;
		}

		internal void ResetItems()
        {
            m_Items = null;
        }

		/// <summary>
		/// Item collection for SageComboBoxEx
		/// </summary>
		[ListBindable(false)]
		public class ObjectCollection: ISageObjectCollection
		{
			private System.Collections.ArrayList m_items;
			private SageComboBoxExStyle m_owner;

			private System.Collections.IList items
			{
				get
				{
					System.Collections.IList list = null;

					if (m_owner.DataSource != null)
					{
						list = m_owner.DataSource as System.Collections.IList;
						if (list == null)
						{
							System.ComponentModel.IListSource src = m_owner.DataSource as System.ComponentModel.IListSource;
							if (src != null)
							{
								list = src.GetList();
							}
						}
					}
					else
					{
						if (m_items == null)
                        {
							m_items = new System.Collections.ArrayList();
                        }

						list = m_items;
					}	

					return list;
				}
			}

			private void CheckNoDataSource()
			{
			}

			private void m_owner_DataSourceChanged(object sender, EventArgs e)
			{
				if (m_owner.DataSource != null)
                {
                    m_items = null;
                }
			}

            /// <summary>
            /// Establishes and instance of the ObjectCollection.
            /// </summary>
            /// <param name="owner">The SageComboBoxEx owner of the collection.</param>
			public ObjectCollection(SageComboBoxExStyle owner)
			{
				if (owner == null)
				{
					throw new ArgumentNullException("owner",
						"SageComboBoxExStyle.ObjectCollection owner must be set to valid SageComboBoxExStyle object");
				}

				m_owner = owner;
				m_owner.DataSourceChanged += new EventHandler(m_owner_DataSourceChanged);
			}

            /// <summary>
            /// Gets the number of items in the collection.
            /// </summary>
            /// <value>int</value>
			public int Count
			{
				get {return items.Count;}
			}

            /// <summary>
            /// Gets the value indicating whether the collection has a fixed size.
            /// </summary>
            /// <value>bool</value>
			public bool IsFixedSize
			{
				get {return m_owner.DataSource != null;}
			}

            /// <summary>
            /// Gets a value indicating if the collection is read-only.
            /// </summary>
            /// <value>bool</value>
			public bool IsReadOnly
			{
				get {return m_owner.DataSource != null;}
			}

            /// <summary>
            /// Gets or sets an item in the reference SageComboBoxEx collection.
            /// </summary>
            /// <value>object</value>
			[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
			public virtual object this[int index] 
			{
				get {return items[index];}
				set 
				{
					CheckNoDataSource();

					items[index] = value;
				}
			}

            /// <summary>
            /// Adds an item to the collection.
            /// </summary>
            /// <param name="item">The item to add to the collection.</param>
            /// <returns>int</returns>
			public int Add(object item)
			{
				CheckNoDataSource();

				return items.Add(item);
			}

            /// <summary>
            /// Replaces the items of the collection with those of an existing collection.
            /// </summary>
            /// <param name="value">The ObjectCollection whose items are taken over.</param>
			public void AddRange(ObjectCollection value)
			{
				CheckNoDataSource();

				this.m_items = new System.Collections.ArrayList(value);
			}

            /// <summary>
            /// Adds an array of items to the end of the SageComboBoxEx.ObjectCollection.
            /// </summary>
            /// <param name="items"> An array of Object type representing the items to add.</param>
			public void AddRange(object[] items)
			{
				CheckNoDataSource();

				((System.Collections.ArrayList)this.items).AddRange(items);
			}

            /// <summary>
            /// Removes all of the items from the collection.
            /// </summary>
			public virtual void Clear()
			{
				CheckNoDataSource();

				if (m_items != null)
                {
					m_items.Clear();
                }
			}

            /// <summary>
            /// Gets a value indicating if the specified item is contained in the collection.
            /// </summary>
            /// <param name="value">The item to look for in the collection.</param>
            /// <returns>bool</returns>
			public bool Contains(object value)
			{
				bool found = false;

				if ((m_items != null) || (m_owner.DataSource != null))
				{
					found = items.Contains(value);
				}

				return found;
			}

            /// <summary>
            /// Copies the collection items to a destination array starting at index.
            /// </summary>
            /// <param name="destination">The array to copy the collection's items.</param>
            /// <param name="arrayIndex">The optional index within the array to begin copying.</param>
			public void CopyTo(object[] destination, int arrayIndex)
			{
				items.CopyTo(destination, arrayIndex);
			}

            /// <summary>
            /// Copies the collection to a destination array beginning with index.
            /// </summary>
            /// <param name="array">The destination array to copy the collection items to.</param>
            /// <param name="index">The 0 based index within the destination array to begin copying.</param>
			public void CopyTo(Array array, int index)
			{
				items.CopyTo(array, index);
			}

            /// <summary>
            /// Gets an enumerator for the collection.
            /// </summary>
			public System.Collections.IEnumerator GetEnumerator()
			{
				return items.GetEnumerator();
			}

            /// <summary>
            /// Gets the index value of the specified item in the collection, if it exists.
            /// </summary>
            /// <param name="value">The item to locate in the collection.</param>
            /// <returns>int</returns>
			public int IndexOf(object value)
			{
				return this.items.IndexOf(value);
			}

            /// <summary>
            /// Inserts an item into the collection at a 0 based index.
            /// </summary>
            /// <param name="index">The 0 based index to insert the item into.</param>
            /// <param name="item">The item to add to the collection.</param>
			public void Insert(int index, object item)
			{
				CheckNoDataSource();

				items.Insert(index, item);
			}

            /// <summary>
            /// Removes an item from the collection.
            /// </summary>
            /// <param name="value">The item to remove from the collection.</param>
			public void Remove(object value)
			{
				CheckNoDataSource();

				items.Remove(value);
			}
            
            /// <summary>
            /// Removes an item from the collection at the designated index.
            /// </summary>
            /// <param name="index">The index to remove.</param>
			public void RemoveAt(int index)
			{
				CheckNoDataSource();

				m_items.RemoveAt(index);
			}

            /// <summary>
            /// Gets a value that indicates whether access to a SageObjectCollection is synchronized (thread safe).
            /// </summary>
			public bool IsSynchronized
			{
				get {return items.IsSynchronized;}
			}

            /// <summary>
            /// Gets an object that can be used to synchronize access to a SageObjectCollection.
            /// </summary>
			public object SyncRoot
			{
				get {return items.SyncRoot;}
			}
		}
    }
}
