/*
 * Defines a typed ADO.NET DataSet with a single table, Company, whose 44 columns hold a company's
 * names, legal and shipping addresses, fiscal and tax months, a federal number, five
 * state/tax-number pairs with a state count, contact details and a type field. CompanyDataSet owns
 * the table and keeps a field pointing at it. CompanyDataTable defines the columns and caches each
 * DataColumn in a field. CompanyRow reads and writes values through those cached columns. After
 * cloning, deserializing or reading XML, and whenever a table or relation is removed, InitVars
 * methods look tables and columns up by name to refresh the cached fields. Base row events are
 * re-raised with typed arguments, and static schema-provider methods register the DataSet's XSD
 * with an XmlSchemaSet.
 */
namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema {
    
    
    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    [global::System.ComponentModel.ToolboxItem(true)]
    [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema")]
    [global::System.Xml.Serialization.XmlRootAttribute("CompanyDataSet")]
    [global::System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
    public partial class CompanyDataSet : global::System.Data.DataSet {
        
        /// <summary>
        /// Cached reference to the Company table in base.Tables. InitClass sets it, and every
        /// InitVars call resets it by looking the table up by name. It becomes null when no table
        /// named Company is present, for example after SchemaChanged handles a removal.
        /// </summary>
        private CompanyDataTable tableCompany;

        /// <summary>
        /// Backing store for the overridden SchemaSerializationMode property, so the mode lives in
        /// this class rather than in the base DataSet. It starts at IncludeSchema, InitClass sets
        /// the same value again, and Clone copies it to the new instance.
        /// </summary>
        private global::System.Data.SchemaSerializationMode _schemaSerializationMode = global::System.Data.SchemaSerializationMode.IncludeSchema;

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        public CompanyDataSet() {
            // BeginInit and EndInit bracket InitClass so the table and its columns are added as
            // one initialization step rather than as a series of separate schema edits.
            this.BeginInit();
            this.InitClass();
            // One handler is shared by the Tables and Relations collections. It is attached only
            // after InitClass has added Company, and it reacts only to removals, so later removals
            // rebind the cached table field.
            global::System.ComponentModel.CollectionChangeEventHandler schemaChangedHandler1 = new global::System.ComponentModel.CollectionChangeEventHandler(this.SchemaChanged);
            base.Tables.CollectionChanged += schemaChangedHandler1;
            base.Relations.CollectionChanged += schemaChangedHandler1;
            this.EndInit();
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        protected CompanyDataSet(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : 
                base(info, context, false) {
            // The base constructor was called with false for schema construction, so InitClass
            // never ran here. In binary format the base has already rebuilt the tables from the
            // payload, so only the cached fields need rebinding before the handlers are attached.
            if ((this.IsBinarySerialized(info, context) == true)) {
                // Passing false rebinds only tableCompany and skips CompanyDataTable.InitVars. The
                // table's own serialization constructor already calls InitVars to bind its column
                // fields.
                this.InitVars(false);
                global::System.ComponentModel.CollectionChangeEventHandler schemaChangedHandler1 = new global::System.ComponentModel.CollectionChangeEventHandler(this.SchemaChanged);
                this.Tables.CollectionChanged += schemaChangedHandler1;
                this.Relations.CollectionChanged += schemaChangedHandler1;
                return;
            }
            // The XML path stores the schema as a string under the key XmlSchema, and the row data
            // separately. The schema is read here, before GetSerializationData loads the data.
            string strSchema = ((string)(info.GetValue("XmlSchema", typeof(string))));
            // In IncludeSchema mode the schema in the stream is authoritative. It is loaded into a
            // plain DataSet first, and its Company table is then rebuilt as a typed table before
            // anything is merged into this instance.
            if ((this.DetermineSchemaSerializationMode(info, context) == global::System.Data.SchemaSerializationMode.IncludeSchema)) {
                global::System.Data.DataSet ds = new global::System.Data.DataSet();
                ds.ReadXmlSchema(new global::System.Xml.XmlTextReader(new global::System.IO.StringReader(strSchema)));
                // The Company table is wrapped before Merge. Otherwise Merge would add Company as
                // a plain DataTable, and the direct cast to CompanyDataTable in InitVars would
                // throw InvalidCastException. The wrapping constructor copies table-level settings
                // only, with no columns.
                if ((ds.Tables["Company"] != null)) {
                    base.Tables.Add(new CompanyDataTable(ds.Tables["Company"]));
                }
                // These six DataSet-level settings are copied so this instance takes on the name,
                // prefix, namespace, locale, case sensitivity and constraint setting from the
                // stored schema rather than keeping defaults.
                this.DataSetName = ds.DataSetName;
                this.Prefix = ds.Prefix;
                this.Namespace = ds.Namespace;
                this.Locale = ds.Locale;
                this.CaseSensitive = ds.CaseSensitive;
                this.EnforceConstraints = ds.EnforceConstraints;
                // Merge with MissingSchemaAction.Add gives the empty typed Company table the
                // columns it lacks. It also adds any other tables from the stored schema as plain
                // DataTables. The false argument means changes are not preserved.
                this.Merge(ds, false, global::System.Data.MissingSchemaAction.Add);
                // Columns now exist on the typed table, so InitVars(true) can bind tableCompany
                // and every column field by name. Before the merge the column lookups would all
                // have returned null.
                this.InitVars();
            }
            else {
                // In ExcludeSchema mode the stored schema string is read straight into this
                // instance, without the typed-table wrapping used in the branch above.
                this.ReadXmlSchema(new global::System.Xml.XmlTextReader(new global::System.IO.StringReader(strSchema)));
            }
            // Loads the serialized rows into the schema built above. It must run after the schema
            // is in place so the data has columns to fill.
            this.GetSerializationData(info, context);
            // The handler is attached last, after the schema and data are loaded, so that only
            // later removals trigger rebinding.
            global::System.ComponentModel.CollectionChangeEventHandler schemaChangedHandler = new global::System.ComponentModel.CollectionChangeEventHandler(this.SchemaChanged);
            base.Tables.CollectionChanged += schemaChangedHandler;
            this.Relations.CollectionChanged += schemaChangedHandler;
        }

        /// <summary>
        /// Typed access to the Company table through the cached field. It returns null if the table
        /// has been removed, because SchemaChanged then rebinds the field to a failed name lookup.
        /// It is hidden from the property browser.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public CompanyDataTable Company {
            get {
                return this.tableCompany;
            }
        }

        /// <summary>
        /// Overridden so reads and writes go to the local _schemaSerializationMode field. That
        /// field decides whether ReadXmlSerializable and the deserialization constructor rebuild
        /// the schema from the stream or read straight into this instance.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.ComponentModel.Browsable(true)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Visible)]
        public override global::System.Data.SchemaSerializationMode SchemaSerializationMode {
            get {
                return this._schemaSerializationMode;
            }
            set {
                this._schemaSerializationMode = value;
            }
        }
        
        /// <summary>
        /// Hides the base Tables property only to mark it Hidden for designer serialization. It
        /// returns the same collection, so callers see the same tables either way.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public new global::System.Data.DataTableCollection Tables {
            get {
                return base.Tables;
            }
        }
        
        /// <summary>
        /// Hides the base Relations property for the same designer-visibility reason as Tables, and
        /// returns the base collection unchanged. This DataSet defines no relations itself.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public new global::System.Data.DataRelationCollection Relations {
            get {
                return base.Relations;
            }
        }

        /// <summary>
        /// Called by the base DataSet when it needs a derived instance initialized with this
        /// class's schema. It runs the same BeginInit, InitClass, EndInit sequence as the public
        /// constructor, but it does not attach the SchemaChanged handler.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        protected override void InitializeDerivedDataSet() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }
        
        /// <summary>
        /// Copies the schema into a new CompanyDataSet. The copy's cached tableCompany must point
        /// at the copy's own table, not this one, so InitVars rebinds it by name.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public override global::System.Data.DataSet Clone() {
            CompanyDataSet cln = ((CompanyDataSet)(base.Clone()));
            cln.InitVars();
            // SchemaSerializationMode is held in a private field that the base clone does not
            // copy, so it is carried over explicitly. Otherwise the copy would keep the
            // IncludeSchema default.
            cln.SchemaSerializationMode = this.SchemaSerializationMode;
            return cln;
        }
        
        /// <summary>
        /// Returning false stops component serialization from writing out the Tables collection.
        /// The tables are recreated by InitClass whenever the object is constructed.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        protected override bool ShouldSerializeTables() {
            return false;
        }
        
        /// <summary>
        /// Returning false likewise keeps the Relations collection out of component serialization.
        /// This class defines no relations.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        protected override bool ShouldSerializeRelations() {
            return false;
        }
        
        /// <summary>
        /// Entry point for XML deserialization. It follows the same two-branch logic as the
        /// serialization constructor, but reads schema and data together from one XmlReader instead
        /// of from a stored schema string.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        protected override void ReadXmlSerializable(global::System.Xml.XmlReader reader) {
            if ((this.DetermineSchemaSerializationMode(reader) == global::System.Data.SchemaSerializationMode.IncludeSchema)) {
                // Reset clears the existing tables and relations, including the Company table
                // built by InitClass, so the incoming schema fully replaces the current one.
                this.Reset();
                global::System.Data.DataSet ds = new global::System.Data.DataSet();
                // Reads schema and data into a throwaway plain DataSet. The rows then travel into
                // this instance through Merge.
                ds.ReadXml(reader);
                // As in the deserialization constructor, Company is re-added as a typed table
                // before the merge so that InitVars can cast it to CompanyDataTable.
                if ((ds.Tables["Company"] != null)) {
                    base.Tables.Add(new CompanyDataTable(ds.Tables["Company"]));
                }
                this.DataSetName = ds.DataSetName;
                this.Prefix = ds.Prefix;
                this.Namespace = ds.Namespace;
                this.Locale = ds.Locale;
                this.CaseSensitive = ds.CaseSensitive;
                this.EnforceConstraints = ds.EnforceConstraints;
                // Brings in the columns, rows and any other tables from the temporary DataSet.
                // Rows whose columns marked AllowDBNull false hold DBNull are subject to the
                // constraints restored through EnforceConstraints.
                this.Merge(ds, false, global::System.Data.MissingSchemaAction.Add);
                this.InitVars();
            }
            else {
                // In ExcludeSchema mode the reader is applied to the existing schema, and InitVars
                // then refreshes the cached table and column fields.
                this.ReadXml(reader);
                this.InitVars();
            }
        }

        /// <summary>
        /// Produces the schema as an XmlSchema object by writing it to memory and parsing it back.
        /// Both GetTypedDataSetSchema and GetTypedTableSchema rely on this result.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        protected override global::System.Xml.Schema.XmlSchema GetSchemaSerializable() {
            global::System.IO.MemoryStream stream = new global::System.IO.MemoryStream();
            // A null encoding makes XmlTextWriter write UTF-8 to the stream.
            this.WriteXmlSchema(new global::System.Xml.XmlTextWriter(stream, null));
            // The stream must be rewound to 0 after writing. Otherwise the reader would start at
            // the end and find no schema to read.
            stream.Position = 0;
            return global::System.Xml.Schema.XmlSchema.Read(new global::System.Xml.XmlTextReader(stream), null);
        }
        
        /// <summary>
        /// Convenience overload that also rebinds the column fields of the Company table. Clone,
        /// ReadXmlSerializable, SchemaChanged and the include-schema deserialization path use it.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        internal void InitVars() {
            this.InitVars(true);
        }
        
        /// <summary>
        /// Rebinds tableCompany by name. When initTable is true and the table exists, it also asks
        /// the table to rebind its columns. A missing table leaves the field null and skips the
        /// column step.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        internal void InitVars(bool initTable) {
            // This is a direct cast. A table named Company that is a plain DataTable rather than a
            // CompanyDataTable would throw InvalidCastException here, which is why the loading
            // paths wrap it first.
            this.tableCompany = ((CompanyDataTable)(base.Tables["Company"]));
            if ((initTable == true)) {
                if ((this.tableCompany != null)) {
                    this.tableCompany.InitVars();
                }
            }
        }
        
        /// <summary>
        /// Builds the default schema. It sets the DataSet name, an empty prefix, the XML namespace,
        /// constraint enforcement and IncludeSchema mode, then creates the Company table and adds
        /// it. Both the public constructor and InitializeDerivedDataSet call it.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void InitClass() {
            this.DataSetName = "CompanyDataSet";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/Company.xsd";
            // With EnforceConstraints true, the AllowDBNull false settings on the Company columns
            // are enforced.
            this.EnforceConstraints = true;
            this.SchemaSerializationMode = global::System.Data.SchemaSerializationMode.IncludeSchema;
            this.tableCompany = new CompanyDataTable();
            base.Tables.Add(this.tableCompany);
        }
        
        /// <summary>
        /// Found by name under the ShouldSerializeProperty convention of component serialization.
        /// Returning false keeps the Company property from being written out, since InitClass
        /// recreates the table.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        private bool ShouldSerializeCompany() {
            return false;
        }
        
        /// <summary>
        /// Attached to both the Tables and Relations collections. Only Remove actions trigger a
        /// rebind. For example, after Tables.Remove("Company") the name lookup returns null, so
        /// tableCompany and the Company property become null. Add and Refresh actions are ignored.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void SchemaChanged(object sender, global::System.ComponentModel.CollectionChangeEventArgs e) {
            if ((e.Action == global::System.ComponentModel.CollectionChangeAction.Remove)) {
                this.InitVars();
            }
        }
        
        /// <summary>
        /// Schema provider named in the XmlSchemaProvider attribute on this class. It returns a
        /// complex type that accepts any element in the DataSet's namespace, and it makes sure the
        /// full DataSet schema is present in the given XmlSchemaSet without adding the same schema
        /// twice.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedDataSetSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
            // A fresh instance supplies the namespace and schema, so the result does not depend on
            // any existing DataSet's state.
            CompanyDataSet ds = new CompanyDataSet();
            global::System.Xml.Schema.XmlSchemaComplexType type = new global::System.Xml.Schema.XmlSchemaComplexType();
            global::System.Xml.Schema.XmlSchemaSequence sequence = new global::System.Xml.Schema.XmlSchemaSequence();
            // The wildcard particle lets the DataSet's content appear under its root element as
            // any element from its own namespace, with the detailed structure described by
            // dsSchema.
            global::System.Xml.Schema.XmlSchemaAny any = new global::System.Xml.Schema.XmlSchemaAny();
            any.Namespace = ds.Namespace;
            sequence.Items.Add(any);
            type.Particle = sequence;
            global::System.Xml.Schema.XmlSchema dsSchema = ds.GetSchemaSerializable();
            // The byte comparison below runs only when the set already holds schemas for this
            // target namespace. Otherwise the schema is simply added at the end.
            if (xs.Contains(dsSchema.TargetNamespace)) {
                global::System.IO.MemoryStream s1 = new global::System.IO.MemoryStream();
                global::System.IO.MemoryStream s2 = new global::System.IO.MemoryStream();
                try {
                    global::System.Xml.Schema.XmlSchema schema = null;
                    // The candidate schema is serialized once into s1. Each existing schema is
                    // then serialized into s2 for comparison.
                    dsSchema.Write(s1);
                    for (global::System.Collections.IEnumerator schemas = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator(); schemas.MoveNext(); ) {
                        schema = ((global::System.Xml.Schema.XmlSchema)(schemas.Current));
                        // s2 is truncated to zero length before each write, so it holds exactly
                        // one schema at a time and its Length can be compared directly with s1.
                        s2.SetLength(0);
                        schema.Write(s2);
                        // Streams of different lengths are skipped without a byte scan. Only
                        // equal-length serializations are compared byte by byte.
                        if ((s1.Length == s2.Length)) {
                            s1.Position = 0;
                            s2.Position = 0;
                            // The empty-bodied loop advances both streams while their bytes agree.
                            // It stops when s1 reaches its end or a pair of bytes differs.
                            for (; ((s1.Position != s1.Length) 
                                        && (s1.ReadByte() == s2.ReadByte())); ) {
                                ;
                            }
                            // Reaching the end of s1 is treated as a match. The method then
                            // returns without adding dsSchema, so the set keeps a single copy.
                            if ((s1.Position == s1.Length)) {
                                return type;
                            }
                        }
                    }
                }
                finally {
                    // Both memory streams are closed on every path, including the early return
                    // inside the loop.
                    if ((s1 != null)) {
                        s1.Close();
                    }
                    if ((s2 != null)) {
                        s2.Close();
                    }
                }
            }
            // Reached when no schema for the namespace existed or none compared equal, so the
            // DataSet schema is added before the wildcard type is returned.
            xs.Add(dsSchema);
            return type;
        }
        
        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class CompanyDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            
            /// <summary>
            /// Each of the 44 DataColumn fields caches one column of the table. InitClass creates
            /// and adds them, and InitVars rebinds them by column name after cloning or
            /// deserialization. CompanyRow reads every value through these fields, so a field that
            /// is null after a failed name lookup breaks the matching row property.
            /// </summary>
            private global::System.Data.DataColumn columnLegalName;
            
            private global::System.Data.DataColumn columnCompanyName;
            
            private global::System.Data.DataColumn columnAddress1;
            
            private global::System.Data.DataColumn columnAddress2;
            
            private global::System.Data.DataColumn columnAddress3;
            
            private global::System.Data.DataColumn columnAddress4;
            
            private global::System.Data.DataColumn columnLegalState;
            
            private global::System.Data.DataColumn columnLegalCity;
            
            private global::System.Data.DataColumn columnLegalZip;
            
            private global::System.Data.DataColumn columnLegalCountry;
            
            private global::System.Data.DataColumn columnShipmentName;
            
            private global::System.Data.DataColumn columnShipmentAddress1;
            
            private global::System.Data.DataColumn columnShipmentAddress2;
            
            private global::System.Data.DataColumn columnShipmentAddress3;

            private global::System.Data.DataColumn columnShipmentAddress4;

            private global::System.Data.DataColumn columnFiscalMonth;

            private global::System.Data.DataColumn columnTaxMonth;

            private global::System.Data.DataColumn columnTaxForm;

            private global::System.Data.DataColumn columnFederalNumber;

            /// <summary>
            /// StateCount is the only int column. Every other column of the table holds strings.
            /// </summary>
            private global::System.Data.DataColumn columnStateCount;

            private global::System.Data.DataColumn columnState1;

            private global::System.Data.DataColumn columnState1TaxNumber;

            private global::System.Data.DataColumn columnState2;

            private global::System.Data.DataColumn columnState2TaxNumber;

            private global::System.Data.DataColumn columnState3;

            private global::System.Data.DataColumn columnState3TaxNumber;

            private global::System.Data.DataColumn columnState4;

            private global::System.Data.DataColumn columnState4TaxNumber;

            private global::System.Data.DataColumn columnState5;

            private global::System.Data.DataColumn columnState5TaxNumber;

            private global::System.Data.DataColumn columnPhone;

            private global::System.Data.DataColumn columnPhoneFax;

            private global::System.Data.DataColumn columnEmail;

            private global::System.Data.DataColumn columnWebSite;

            private global::System.Data.DataColumn columnLegalAddr1;

            private global::System.Data.DataColumn columnLegalPostalCode;

            private global::System.Data.DataColumn columnCity;

            private global::System.Data.DataColumn columnPostalCode;

            private global::System.Data.DataColumn columnCountry;

            private global::System.Data.DataColumn columnLegalAddress2;

            private global::System.Data.DataColumn columnShipCity;

            private global::System.Data.DataColumn columnShipState;

            private global::System.Data.DataColumn columnShipPostalCode;

            private global::System.Data.DataColumn columnCompType;

            /// <summary>
            /// Creates an empty Company table with all 44 columns. The table name is set first,
            /// then the columns are built inside a BeginInit/EndInit pair.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
            public CompanyDataTable() {
                // Setting the name before InitClass gives the table the name Company, which the
                // owning DataSet later uses to look it up and to rebind its cached field.
                this.TableName = "Company";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }
            
            /// <summary>
            /// Used only while rebuilding a deserialized or read schema. It creates a typed table
            /// with no columns and copies table-level settings from the plain table. The owner then
            /// merges columns in and calls InitVars.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
            internal CompanyDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                // A setting is copied only where the plain table differs from its DataSet.
                // Otherwise the typed table inherits the value from the DataSet it joins. This
                // constructor reads table.DataSet, so the source table must belong to a DataSet.
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) {
                    this.CaseSensitive = table.CaseSensitive;
                }
                // Locales are compared by their ToString names. For example, a table culture of
                // fr-FR under a DataSet culture of en-US differs, so fr-FR is copied, while two
                // en-US values are left to inheritance.
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) {
                    this.Locale = table.Locale;
                }
                if ((table.Namespace != table.DataSet.Namespace)) {
                    this.Namespace = table.Namespace;
                }
                // Prefix and MinimumCapacity are copied unconditionally, unlike the three
                // inherited settings above.
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }
            
            /// <summary>
            /// Binary deserialization constructor. The base rebuilds the columns and rows, and
            /// InitVars then binds the cached column fields to them by name.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
            protected CompanyDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : 
                    base(info, context) {
                this.InitVars();
            }
            
            /// <summary>
            /// Each of the 44 column properties below returns its cached DataColumn field. They
            /// exist so CompanyRow and callers can index rows by column object rather than by name
            /// or position.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn LegalNameColumn {
                get {
                    return this.columnLegalName;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CompanyNameColumn {
                get {
                    return this.columnCompanyName;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn Address1Column {
                get {
                    return this.columnAddress1;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn Address2Column {
                get {
                    return this.columnAddress2;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn Address3Column {
                get {
                    return this.columnAddress3;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn Address4Column {
                get {
                    return this.columnAddress4;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn LegalStateColumn {
                get {
                    return this.columnLegalState;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn LegalCityColumn {
                get {
                    return this.columnLegalCity;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn LegalZipColumn {
                get {
                    return this.columnLegalZip;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn LegalCountryColumn {
                get {
                    return this.columnLegalCountry;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn ShipmentNameColumn {
                get {
                    return this.columnShipmentName;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn ShipmentAddress1Column {
                get {
                    return this.columnShipmentAddress1;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn ShipmentAddress2Column {
                get {
                    return this.columnShipmentAddress2;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn ShipmentAddress3Column {
                get {
                    return this.columnShipmentAddress3;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn ShipmentAddress4Column {
                get {
                    return this.columnShipmentAddress4;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn FiscalMonthColumn {
                get {
                    return this.columnFiscalMonth;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn TaxMonthColumn {
                get {
                    return this.columnTaxMonth;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn TaxFormColumn {
                get {
                    return this.columnTaxForm;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn FederalNumberColumn {
                get {
                    return this.columnFederalNumber;
                }
            }
            
            /// <summary>
            /// Exposes the int-typed StateCount column. Its values come back as boxed int from the
            /// row indexer, unlike the string columns.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn StateCountColumn {
                get {
                    return this.columnStateCount;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn State1Column {
                get {
                    return this.columnState1;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn State1TaxNumberColumn {
                get {
                    return this.columnState1TaxNumber;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn State2Column {
                get {
                    return this.columnState2;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn State2TaxNumberColumn {
                get {
                    return this.columnState2TaxNumber;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn State3Column {
                get {
                    return this.columnState3;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn State3TaxNumberColumn {
                get {
                    return this.columnState3TaxNumber;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn State4Column {
                get {
                    return this.columnState4;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn State4TaxNumberColumn {
                get {
                    return this.columnState4TaxNumber;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn State5Column {
                get {
                    return this.columnState5;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn State5TaxNumberColumn {
                get {
                    return this.columnState5TaxNumber;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn PhoneColumn {
                get {
                    return this.columnPhone;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn PhoneFaxColumn {
                get {
                    return this.columnPhoneFax;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn EmailColumn {
                get {
                    return this.columnEmail;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn WebSiteColumn {
                get {
                    return this.columnWebSite;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn LegalAddr1Column {
                get {
                    return this.columnLegalAddr1;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn LegalPostalCodeColumn {
                get {
                    return this.columnLegalPostalCode;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CityColumn {
                get {
                    return this.columnCity;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn PostalCodeColumn {
                get {
                    return this.columnPostalCode;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CountryColumn {
                get {
                    return this.columnCountry;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn LegalAddress2Column {
                get {
                    return this.columnLegalAddress2;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn ShipCityColumn {
                get {
                    return this.columnShipCity;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn ShipStateColumn {
                get {
                    return this.columnShipState;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn ShipPostalCodeColumn {
                get {
                    return this.columnShipPostalCode;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CompTypeColumn {
                get {
                    return this.columnCompType;
                }
            }
            
            /// <summary>
            /// Row count of the table, counting all rows in the Rows collection. It is hidden from
            /// the property browser.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get {
                    return this.Rows.Count;
                }
            }
            
            /// <summary>
            /// Returns the row at a position, cast to CompanyRow. The cast holds because
            /// NewRowFromBuilder creates every row of this table as a CompanyRow. An out-of-range
            /// index throws from the Rows collection.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public CompanyRow this[int index] {
                get {
                    return ((CompanyRow)(this.Rows[index]));
                }
            }
            
            /// <summary>
            /// Typed versions of the four base row events. The On overrides below raise them after
            /// the base handlers, passing the row already cast to CompanyRow.
            /// </summary>
            public event CompanyRowChangeEventHandler CompanyRowChanging;
            
            public event CompanyRowChangeEventHandler CompanyRowChanged;
            
            public event CompanyRowChangeEventHandler CompanyRowDeleting;
            
            public event CompanyRowChangeEventHandler CompanyRowDeleted;

            /// <summary>
            /// Adds a row created by NewCompanyRow. Adding a row that already belongs to a table,
            /// or one whose non-nullable columns hold DBNull, is rejected by the Rows collection.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void AddCompanyRow(CompanyRow row) {
                this.Rows.Add(row);
            }
            
            /// <summary>
            /// Creates, fills and adds a row in one call. The 44 parameters follow the column order
            /// of InitClass, and StateCount is the only int parameter.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public CompanyRow AddCompanyRow(string LegalName, string CompanyName, string Address1, string Address2, string Address3, string Address4, string LegalState, string LegalCity, string LegalZip, string LegalCountry, string ShipmentName, string ShipmentAddress1, string ShipmentAddress2, string ShipmentAddress3, string ShipmentAddress4, string FiscalMonth, string TaxMonth, string TaxForm, string FederalNumber, int StateCount, string State1, string State1TaxNumber, string State2, string State2TaxNumber, string State3, string State3TaxNumber, string State4, string State4TaxNumber, string State5, string State5TaxNumber, string Phone, string PhoneFax, string Email, string WebSite, string LegalAddr1, string LegalPostalCode, string City, string PostalCode, string Country, string LegalAddress2, string ShipCity, string ShipState, string ShipPostalCode, string CompType) {
                // NewRow goes through NewRowFromBuilder, so the result is a CompanyRow already
                // attached to this table's schema but not yet in its Rows collection.
                CompanyRow rowCompanyRow = ((CompanyRow)(this.NewRow()));
                // The array is matched to columns by position, not by name. For example, the 20th
                // element, StateCount, lands in column index 19, which InitClass made the int
                // StateCount column. Reordering columns in InitClass without reordering this array
                // would misplace values.
                object[] columnValuesArray = new object[] {
                        LegalName,
                        CompanyName,
                        Address1,
                        Address2,
                        Address3,
                        Address4,
                        LegalState,
                        LegalCity,
                        LegalZip,
                        LegalCountry,
                        ShipmentName,
                        ShipmentAddress1,
                        ShipmentAddress2,
                        ShipmentAddress3,
                        ShipmentAddress4,
                        FiscalMonth,
                        TaxMonth,
                        TaxForm,
                        FederalNumber,
                        StateCount,
                        State1,
                        State1TaxNumber,
                        State2,
                        State2TaxNumber,
                        State3,
                        State3TaxNumber,
                        State4,
                        State4TaxNumber,
                        State5,
                        State5TaxNumber,
                        Phone,
                        PhoneFax,
                        Email,
                        WebSite,
                        LegalAddr1,
                        LegalPostalCode,
                        City,
                        PostalCode,
                        Country,
                        LegalAddress2,
                        ShipCity,
                        ShipState,
                        ShipPostalCode,
                        CompType};
                // Assigning ItemArray sets all columns at once. A value that cannot be converted
                // to its column's type causes the assignment to throw before the row is added.
                rowCompanyRow.ItemArray = columnValuesArray;
                // The row joins the table only here, so the typed RowChanging and RowChanged
                // events fire for the add.
                this.Rows.Add(rowCompanyRow);
                return rowCompanyRow;
            }
            
            /// <summary>
            /// Enumerates Rows, which lets the table be used directly in foreach. The items come
            /// out as object and need a cast to CompanyRow.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public virtual global::System.Collections.IEnumerator GetEnumerator() {
                return this.Rows.GetEnumerator();
            }
            
            /// <summary>
            /// The base clone creates the copy through CreateInstance and copies the schema.
            /// InitVars then points the copy's column fields at its own columns rather than at this
            /// table's.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public override global::System.Data.DataTable Clone() {
                CompanyDataTable cln = ((CompanyDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }
            
            /// <summary>
            /// The base DataTable calls this when it needs a new instance of the same kind, so that
            /// clones and copies come out as CompanyDataTable rather than as plain DataTable.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override global::System.Data.DataTable CreateInstance() {
                return new CompanyDataTable();
            }
            
            /// <summary>
            /// Rebinds every column field by name. A name missing from Columns leaves its field
            /// null, and the matching CompanyRow property then fails when it indexes the row with a
            /// null column.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal void InitVars() {
                this.columnLegalName = base.Columns["LegalName"];
                this.columnCompanyName = base.Columns["CompanyName"];
                this.columnAddress1 = base.Columns["Address1"];
                this.columnAddress2 = base.Columns["Address2"];
                this.columnAddress3 = base.Columns["Address3"];
                this.columnAddress4 = base.Columns["Address4"];
                this.columnLegalState = base.Columns["LegalState"];
                this.columnLegalCity = base.Columns["LegalCity"];
                this.columnLegalZip = base.Columns["LegalZip"];
                this.columnLegalCountry = base.Columns["LegalCountry"];
                this.columnShipmentName = base.Columns["ShipmentName"];
                this.columnShipmentAddress1 = base.Columns["ShipmentAddress1"];
                this.columnShipmentAddress2 = base.Columns["ShipmentAddress2"];
                this.columnShipmentAddress3 = base.Columns["ShipmentAddress3"];
                this.columnShipmentAddress4 = base.Columns["ShipmentAddress4"];
                this.columnFiscalMonth = base.Columns["FiscalMonth"];
                this.columnTaxMonth = base.Columns["TaxMonth"];
                this.columnTaxForm = base.Columns["TaxForm"];
                this.columnFederalNumber = base.Columns["FederalNumber"];
                this.columnStateCount = base.Columns["StateCount"];
                this.columnState1 = base.Columns["State1"];
                this.columnState1TaxNumber = base.Columns["State1TaxNumber"];
                this.columnState2 = base.Columns["State2"];
                this.columnState2TaxNumber = base.Columns["State2TaxNumber"];
                this.columnState3 = base.Columns["State3"];
                this.columnState3TaxNumber = base.Columns["State3TaxNumber"];
                this.columnState4 = base.Columns["State4"];
                this.columnState4TaxNumber = base.Columns["State4TaxNumber"];
                this.columnState5 = base.Columns["State5"];
                this.columnState5TaxNumber = base.Columns["State5TaxNumber"];
                this.columnPhone = base.Columns["Phone"];
                this.columnPhoneFax = base.Columns["PhoneFax"];
                this.columnEmail = base.Columns["Email"];
                this.columnWebSite = base.Columns["WebSite"];
                this.columnLegalAddr1 = base.Columns["LegalAddr1"];
                this.columnLegalPostalCode = base.Columns["LegalPostalCode"];
                this.columnCity = base.Columns["City"];
                this.columnPostalCode = base.Columns["PostalCode"];
                this.columnCountry = base.Columns["Country"];
                this.columnLegalAddress2 = base.Columns["LegalAddress2"];
                this.columnShipCity = base.Columns["ShipCity"];
                this.columnShipState = base.Columns["ShipState"];
                this.columnShipPostalCode = base.Columns["ShipPostalCode"];
                this.columnCompType = base.Columns["CompType"];
            }
            
            /// <summary>
            /// Defines the schema. Each column is created as a string, or for StateCount an int,
            /// with no expression, mapped as an XML element, and added in a fixed order. The same
            /// order is assumed by AddCompanyRow's ItemArray. Captions and null rules are set
            /// afterwards.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            private void InitClass() {
                // MappingType.Element writes each column as a child element rather than an
                // attribute when the table is serialized to XML.
                this.columnLegalName = new global::System.Data.DataColumn("LegalName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLegalName);
                this.columnCompanyName = new global::System.Data.DataColumn("CompanyName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCompanyName);
                this.columnAddress1 = new global::System.Data.DataColumn("Address1", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAddress1);
                this.columnAddress2 = new global::System.Data.DataColumn("Address2", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAddress2);
                this.columnAddress3 = new global::System.Data.DataColumn("Address3", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAddress3);
                this.columnAddress4 = new global::System.Data.DataColumn("Address4", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAddress4);
                this.columnLegalState = new global::System.Data.DataColumn("LegalState", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLegalState);
                this.columnLegalCity = new global::System.Data.DataColumn("LegalCity", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLegalCity);
                this.columnLegalZip = new global::System.Data.DataColumn("LegalZip", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLegalZip);
                this.columnLegalCountry = new global::System.Data.DataColumn("LegalCountry", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLegalCountry);
                this.columnShipmentName = new global::System.Data.DataColumn("ShipmentName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnShipmentName);
                this.columnShipmentAddress1 = new global::System.Data.DataColumn("ShipmentAddress1", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnShipmentAddress1);
                this.columnShipmentAddress2 = new global::System.Data.DataColumn("ShipmentAddress2", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnShipmentAddress2);
                this.columnShipmentAddress3 = new global::System.Data.DataColumn("ShipmentAddress3", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnShipmentAddress3);
                this.columnShipmentAddress4 = new global::System.Data.DataColumn("ShipmentAddress4", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnShipmentAddress4);
                this.columnFiscalMonth = new global::System.Data.DataColumn("FiscalMonth", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFiscalMonth);
                this.columnTaxMonth = new global::System.Data.DataColumn("TaxMonth", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTaxMonth);
                this.columnTaxForm = new global::System.Data.DataColumn("TaxForm", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTaxForm);
                this.columnFederalNumber = new global::System.Data.DataColumn("FederalNumber", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFederalNumber);
                // StateCount is created as typeof(int). Passing a string such as "2" to it through
                // ItemArray relies on the column's type conversion.
                this.columnStateCount = new global::System.Data.DataColumn("StateCount", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStateCount);
                this.columnState1 = new global::System.Data.DataColumn("State1", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnState1);
                this.columnState1TaxNumber = new global::System.Data.DataColumn("State1TaxNumber", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnState1TaxNumber);
                this.columnState2 = new global::System.Data.DataColumn("State2", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnState2);
                this.columnState2TaxNumber = new global::System.Data.DataColumn("State2TaxNumber", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnState2TaxNumber);
                this.columnState3 = new global::System.Data.DataColumn("State3", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnState3);
                this.columnState3TaxNumber = new global::System.Data.DataColumn("State3TaxNumber", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnState3TaxNumber);
                this.columnState4 = new global::System.Data.DataColumn("State4", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnState4);
                this.columnState4TaxNumber = new global::System.Data.DataColumn("State4TaxNumber", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnState4TaxNumber);
                this.columnState5 = new global::System.Data.DataColumn("State5", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnState5);
                this.columnState5TaxNumber = new global::System.Data.DataColumn("State5TaxNumber", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnState5TaxNumber);
                this.columnPhone = new global::System.Data.DataColumn("Phone", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPhone);
                this.columnPhoneFax = new global::System.Data.DataColumn("PhoneFax", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPhoneFax);
                this.columnEmail = new global::System.Data.DataColumn("Email", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEmail);
                this.columnWebSite = new global::System.Data.DataColumn("WebSite", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnWebSite);
                this.columnLegalAddr1 = new global::System.Data.DataColumn("LegalAddr1", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLegalAddr1);
                this.columnLegalPostalCode = new global::System.Data.DataColumn("LegalPostalCode", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLegalPostalCode);
                this.columnCity = new global::System.Data.DataColumn("City", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCity);
                this.columnPostalCode = new global::System.Data.DataColumn("PostalCode", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPostalCode);
                this.columnCountry = new global::System.Data.DataColumn("Country", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCountry);
                this.columnLegalAddress2 = new global::System.Data.DataColumn("LegalAddress2", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLegalAddress2);
                this.columnShipCity = new global::System.Data.DataColumn("ShipCity", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnShipCity);
                this.columnShipState = new global::System.Data.DataColumn("ShipState", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnShipState);
                this.columnShipPostalCode = new global::System.Data.DataColumn("ShipPostalCode", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnShipPostalCode);
                this.columnCompType = new global::System.Data.DataColumn("CompType", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCompType);
                // Captions are display labels set independently of column names. For example,
                // Address1 gets the caption sAddr1. Lookups in InitVars use the names, not the
                // captions.
                this.columnLegalName.Caption = "sLegalName";
                this.columnCompanyName.Caption = "sCompanyName";
                // Twenty-five columns get AllowDBNull false: the four Address columns,
                // LegalCountry, ShipmentName, the four ShipmentAddress columns, FiscalMonth,
                // TaxMonth, TaxForm, FederalNumber, StateCount and all ten State and tax-number
                // columns. The other nineteen accept DBNull and get Is/Set Null helpers on
                // CompanyRow.
                this.columnAddress1.AllowDBNull = false;
                this.columnAddress1.Caption = "sAddr1";
                this.columnAddress2.AllowDBNull = false;
                this.columnAddress2.Caption = "sAddr2";
                this.columnAddress3.AllowDBNull = false;
                this.columnAddress3.Caption = "sAddr3";
                this.columnAddress4.AllowDBNull = false;
                this.columnAddress4.Caption = "sAddr4";
                this.columnLegalState.Caption = "sLegalState";
                this.columnLegalCity.Caption = "sLegalCity";
                this.columnLegalZip.Caption = "sLegalZip";
                this.columnLegalCountry.AllowDBNull = false;
                this.columnLegalCountry.Caption = "sLegalCountry";
                this.columnShipmentName.AllowDBNull = false;
                this.columnShipmentName.Caption = "sShipName";
                this.columnShipmentAddress1.AllowDBNull = false;
                this.columnShipmentAddress1.Caption = "sShipAddr1";
                this.columnShipmentAddress2.AllowDBNull = false;
                this.columnShipmentAddress2.Caption = "sShipAddr2";
                this.columnShipmentAddress3.AllowDBNull = false;
                this.columnShipmentAddress3.Caption = "sShipAddr3";
                this.columnShipmentAddress4.AllowDBNull = false;
                this.columnShipmentAddress4.Caption = "sShipAddr4";
                this.columnFiscalMonth.AllowDBNull = false;
                this.columnFiscalMonth.Caption = "sFiscalMonth";
                this.columnTaxMonth.AllowDBNull = false;
                this.columnTaxMonth.Caption = "sTaxMonth";
                this.columnTaxForm.AllowDBNull = false;
                this.columnTaxForm.Caption = "sTaxForm";
                this.columnFederalNumber.AllowDBNull = false;
                this.columnFederalNumber.Caption = "sFederalNum";
                // StateCount cannot be DBNull, so every row must carry an integer here when it is
                // added.
                this.columnStateCount.AllowDBNull = false;
                this.columnStateCount.Caption = "nStateCnt";
                this.columnState1.AllowDBNull = false;
                this.columnState1.Caption = "sState1";
                this.columnState1TaxNumber.AllowDBNull = false;
                this.columnState1TaxNumber.Caption = "sState1TaxNum";
                this.columnState2.AllowDBNull = false;
                this.columnState2.Caption = "sState2";
                this.columnState2TaxNumber.AllowDBNull = false;
                this.columnState2TaxNumber.Caption = "sState2TaxNum";
                this.columnState3.AllowDBNull = false;
                this.columnState3.Caption = "sState3";
                this.columnState3TaxNumber.AllowDBNull = false;
                this.columnState3TaxNumber.Caption = "sState3TaxNum";
                this.columnState4.AllowDBNull = false;
                this.columnState4.Caption = "sState4";
                this.columnState4TaxNumber.AllowDBNull = false;
                this.columnState4TaxNumber.Caption = "sState4TaxNum";
                this.columnState5.AllowDBNull = false;
                this.columnState5.Caption = "sState5";
                this.columnState5TaxNumber.AllowDBNull = false;
                this.columnState5TaxNumber.Caption = "sState5TaxNum";
                this.columnPhone.Caption = "sPhone";
                this.columnPhoneFax.Caption = "sPhoneFax";
                this.columnEmail.Caption = "sEmail";
                this.columnWebSite.Caption = "sWebSite";
                this.columnLegalAddr1.Caption = "sLegalAddr1";
                this.columnLegalPostalCode.Caption = "sLegalPostalCode";
                this.columnCity.Caption = "sCity";
                this.columnPostalCode.Caption = "sPostalCode";
                this.columnCountry.Caption = "sCountry";
                this.columnLegalAddress2.Caption = "sLegalAddr2";
                this.columnShipCity.Caption = "sShipCity";
                this.columnShipState.Caption = "sShipState";
                this.columnShipPostalCode.Caption = "sShipPostalCode";
                this.columnCompType.Caption = "sCompType";
            }
            
            /// <summary>
            /// Typed wrapper over NewRow. The returned row is detached, so it must be filled and
            /// passed to AddCompanyRow before it appears in the table.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public CompanyRow NewCompanyRow() {
                return ((CompanyRow)(this.NewRow()));
            }
            
            /// <summary>
            /// The base NewRow calls this factory, which is why every row of this table is a
            /// CompanyRow and the casts in the indexer, NewCompanyRow and the event overrides
            /// succeed.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new CompanyRow(builder);
            }
            
            /// <summary>
            /// Tells the base DataTable which row type it holds, so internal row arrays are typed
            /// as CompanyRow.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override global::System.Type GetRowType() {
                return typeof(CompanyRow);
            }
            
            /// <summary>
            /// The base handlers run first, then CompanyRowChanged fires if anyone has subscribed.
            /// The null check avoids invoking an event with no subscribers. The event argument
            /// carries the row cast to CompanyRow and the base action.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.CompanyRowChanged != null)) {
                    this.CompanyRowChanged(this, new CompanyRowChangeEvent(((CompanyRow)(e.Row)), e.Action));
                }
            }
            
            /// <summary>
            /// Same pattern for the changing phase. Because base.OnRowChanging runs first, plain
            /// RowChanging subscribers see the change before the typed CompanyRowChanging
            /// subscribers do.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.CompanyRowChanging != null)) {
                    this.CompanyRowChanging(this, new CompanyRowChangeEvent(((CompanyRow)(e.Row)), e.Action));
                }
            }
            
            /// <summary>
            /// Fires CompanyRowDeleted after the base handling of a deletion. The row is passed as
            /// a CompanyRow together with the action.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.CompanyRowDeleted != null)) {
                    this.CompanyRowDeleted(this, new CompanyRowChangeEvent(((CompanyRow)(e.Row)), e.Action));
                }
            }
            
            /// <summary>
            /// Fires CompanyRowDeleting after the base handling, while the deletion is still in
            /// progress.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.CompanyRowDeleting != null)) {
                    this.CompanyRowDeleting(this, new CompanyRowChangeEvent(((CompanyRow)(e.Row)), e.Action));
                }
            }
            
            /// <summary>
            /// Removes the row from Rows outright rather than marking it deleted, so it leaves the
            /// collection immediately instead of waiting for AcceptChanges.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void RemoveCompanyRow(CompanyRow row) {
                this.Rows.Remove(row);
            }

            /// <summary>
            /// Schema provider named in this table's XmlSchemaProvider attribute. It returns a
            /// complex type that accepts an optional, repeatable XML Schema element and a diffgram
            /// element, and it registers the owning DataSet's schema with the given set without
            /// adding a duplicate.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                global::System.Xml.Schema.XmlSchemaComplexType type = new global::System.Xml.Schema.XmlSchemaComplexType();
                global::System.Xml.Schema.XmlSchemaSequence sequence = new global::System.Xml.Schema.XmlSchemaSequence();
                // A new CompanyDataSet supplies both the namespace for the fixed attribute and the
                // schema that is registered below.
                CompanyDataSet ds = new CompanyDataSet();
                global::System.Xml.Schema.XmlSchemaAny any1 = new global::System.Xml.Schema.XmlSchemaAny();
                // The first wildcard admits inline schema elements from the XML Schema namespace.
                // MinOccurs 0 makes the inline schema optional.
                any1.Namespace = "http://www.w3.org/2001/XMLSchema";
                any1.MinOccurs = new decimal(0);
                // decimal.MaxValue is how the schema object model expresses an unbounded
                // maxOccurs.
                any1.MaxOccurs = decimal.MaxValue;
                // Lax processing validates the wildcard content only where a matching declaration
                // is available and otherwise accepts it as is.
                any1.ProcessContents = global::System.Xml.Schema.XmlSchemaContentProcessing.Lax;
                sequence.Items.Add(any1);
                global::System.Xml.Schema.XmlSchemaAny any2 = new global::System.Xml.Schema.XmlSchemaAny();
                // The second wildcard admits the diffgram element that carries row data. MinOccurs
                // 1 makes it required, and MaxOccurs is left at its default.
                any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1";
                any2.MinOccurs = new decimal(1);
                any2.ProcessContents = global::System.Xml.Schema.XmlSchemaContentProcessing.Lax;
                sequence.Items.Add(any2);
                // The two fixed attributes record the DataSet namespace and the table type name
                // CompanyDataTable on the element.
                global::System.Xml.Schema.XmlSchemaAttribute attribute1 = new global::System.Xml.Schema.XmlSchemaAttribute();
                attribute1.Name = "namespace";
                attribute1.FixedValue = ds.Namespace;
                type.Attributes.Add(attribute1);
                global::System.Xml.Schema.XmlSchemaAttribute attribute2 = new global::System.Xml.Schema.XmlSchemaAttribute();
                attribute2.Name = "tableTypeName";
                attribute2.FixedValue = "CompanyDataTable";
                type.Attributes.Add(attribute2);
                type.Particle = sequence;
                // From here on the registration logic matches GetTypedDataSetSchema. The DataSet
                // schema is serialized and byte-compared with any schemas the set already holds
                // for that namespace, and it is added only when none compares equal.
                global::System.Xml.Schema.XmlSchema dsSchema = ds.GetSchemaSerializable();
                if (xs.Contains(dsSchema.TargetNamespace)) {
                    global::System.IO.MemoryStream s1 = new global::System.IO.MemoryStream();
                    global::System.IO.MemoryStream s2 = new global::System.IO.MemoryStream();
                    try {
                        global::System.Xml.Schema.XmlSchema schema = null;
                        // s1 is written once. s2 is rewritten for each existing schema after being
                        // truncated.
                        dsSchema.Write(s1);
                        for (global::System.Collections.IEnumerator schemas = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator(); schemas.MoveNext(); ) {
                            schema = ((global::System.Xml.Schema.XmlSchema)(schemas.Current));
                            s2.SetLength(0);
                            schema.Write(s2);
                            // Only existing schemas whose serialized length equals that of s1 go
                            // on to the byte-by-byte scan.
                            if ((s1.Length == s2.Length)) {
                                s1.Position = 0;
                                s2.Position = 0;
                                for (; ((s1.Position != s1.Length) 
                                            && (s1.ReadByte() == s2.ReadByte())); ) {
                                    ;
                                }
                                // Reaching the end of s1 counts as a match, so the method returns
                                // without adding the schema again.
                                if ((s1.Position == s1.Length)) {
                                    return type;
                                }
                            }
                        }
                    }
                    finally {
                        // Both streams are closed on every exit path, including the early return.
                        if ((s1 != null)) {
                            s1.Close();
                        }
                        if ((s2 != null)) {
                            s2.Close();
                        }
                    }
                }
                // No equal schema was found for the namespace, or none existed, so the DataSet
                // schema is added before the type is returned.
                xs.Add(dsSchema);
                return type;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class CompanyRow : global::System.Data.DataRow {
            
            /// <summary>
            /// The owning table cast to CompanyDataTable, captured once at construction. Every
            /// property reaches its column through this field rather than by name.
            /// </summary>
            private CompanyDataTable tableCompany;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
            internal CompanyRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableCompany = ((CompanyDataTable)(this.Table));
            }
            
            /// <summary>
            /// Nullable column. Casting DBNull to string throws InvalidCastException, which the
            /// getter turns into a StrongTypingException naming the column. Call IsLegalNameNull
            /// before reading if the value may be missing.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string LegalName {
                get {
                    try {
                        return ((string)(this[this.tableCompany.LegalNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        // The original InvalidCastException is kept as the inner exception, so the
                        // failed cast remains visible to callers.
                        throw new global::System.Data.StrongTypingException("The value for column \'LegalName\' in table \'Company\' is DBNull.", e);
                    }
                }
                set {
                    // Assigning a string stores it. Assigning null is not the same as
                    // SetLegalNameNull, which stores DBNull explicitly.
                    this[this.tableCompany.LegalNameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CompanyName {
                get {
                    try {
                        return ((string)(this[this.tableCompany.CompanyNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CompanyName\' in table \'Company\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCompany.CompanyNameColumn] = value;
                }
            }
            
            /// <summary>
            /// Address1 is one of the columns marked AllowDBNull false, so this getter has no
            /// try/catch and no IsNull helper exists. The cast assumes the row already holds a
            /// string.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Address1 {
                get {
                    return ((string)(this[this.tableCompany.Address1Column]));
                }
                set {
                    this[this.tableCompany.Address1Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Address2 {
                get {
                    return ((string)(this[this.tableCompany.Address2Column]));
                }
                set {
                    this[this.tableCompany.Address2Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Address3 {
                get {
                    return ((string)(this[this.tableCompany.Address3Column]));
                }
                set {
                    this[this.tableCompany.Address3Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Address4 {
                get {
                    return ((string)(this[this.tableCompany.Address4Column]));
                }
                set {
                    this[this.tableCompany.Address4Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string LegalState {
                get {
                    try {
                        return ((string)(this[this.tableCompany.LegalStateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'LegalState\' in table \'Company\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCompany.LegalStateColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string LegalCity {
                get {
                    try {
                        return ((string)(this[this.tableCompany.LegalCityColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'LegalCity\' in table \'Company\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCompany.LegalCityColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string LegalZip {
                get {
                    try {
                        return ((string)(this[this.tableCompany.LegalZipColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'LegalZip\' in table \'Company\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCompany.LegalZipColumn] = value;
                }
            }
            
            /// <summary>
            /// LegalCountry is non-nullable, unlike the other Legal columns except the Address
            /// ones, so it has a plain cast with no StrongTypingException wrapper.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string LegalCountry {
                get {
                    return ((string)(this[this.tableCompany.LegalCountryColumn]));
                }
                set {
                    this[this.tableCompany.LegalCountryColumn] = value;
                }
            }
            
            /// <summary>
            /// ShipmentName and the four ShipmentAddress columns are non-nullable and are read with
            /// plain casts. The separate ShipCity, ShipState and ShipPostalCode columns further
            /// down are nullable and wrapped.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ShipmentName {
                get {
                    return ((string)(this[this.tableCompany.ShipmentNameColumn]));
                }
                set {
                    this[this.tableCompany.ShipmentNameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ShipmentAddress1 {
                get {
                    return ((string)(this[this.tableCompany.ShipmentAddress1Column]));
                }
                set {
                    this[this.tableCompany.ShipmentAddress1Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ShipmentAddress2 {
                get {
                    return ((string)(this[this.tableCompany.ShipmentAddress2Column]));
                }
                set {
                    this[this.tableCompany.ShipmentAddress2Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ShipmentAddress3 {
                get {
                    return ((string)(this[this.tableCompany.ShipmentAddress3Column]));
                }
                set {
                    this[this.tableCompany.ShipmentAddress3Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ShipmentAddress4 {
                get {
                    return ((string)(this[this.tableCompany.ShipmentAddress4Column]));
                }
                set {
                    this[this.tableCompany.ShipmentAddress4Column] = value;
                }
            }
            
            /// <summary>
            /// FiscalMonth, TaxMonth and TaxForm are string columns that cannot be DBNull. Any
            /// parsing of their contents is left to callers.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string FiscalMonth {
                get {
                    return ((string)(this[this.tableCompany.FiscalMonthColumn]));
                }
                set {
                    this[this.tableCompany.FiscalMonthColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string TaxMonth {
                get {
                    return ((string)(this[this.tableCompany.TaxMonthColumn]));
                }
                set {
                    this[this.tableCompany.TaxMonthColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string TaxForm {
                get {
                    return ((string)(this[this.tableCompany.TaxFormColumn]));
                }
                set {
                    this[this.tableCompany.TaxFormColumn] = value;
                }
            }
            
            /// <summary>
            /// FederalNumber is non-nullable and held as a string, so its formatting is kept
            /// exactly as stored.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string FederalNumber {
                get {
                    return ((string)(this[this.tableCompany.FederalNumberColumn]));
                }
                set {
                    this[this.tableCompany.FederalNumberColumn] = value;
                }
            }
            
            /// <summary>
            /// The only int property. Its value is unboxed directly from the row, and the column
            /// cannot be DBNull.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int StateCount {
                get {
                    return ((int)(this[this.tableCompany.StateCountColumn]));
                }
                set {
                    this[this.tableCompany.StateCountColumn] = value;
                }
            }
            
            /// <summary>
            /// State1 to State5 and their tax-number columns are all non-nullable strings. Each
            /// pair has to be filled on every row whatever StateCount holds, since the table itself
            /// does not relate that count to these columns.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string State1 {
                get {
                    return ((string)(this[this.tableCompany.State1Column]));
                }
                set {
                    this[this.tableCompany.State1Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string State1TaxNumber {
                get {
                    return ((string)(this[this.tableCompany.State1TaxNumberColumn]));
                }
                set {
                    this[this.tableCompany.State1TaxNumberColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string State2 {
                get {
                    return ((string)(this[this.tableCompany.State2Column]));
                }
                set {
                    this[this.tableCompany.State2Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string State2TaxNumber {
                get {
                    return ((string)(this[this.tableCompany.State2TaxNumberColumn]));
                }
                set {
                    this[this.tableCompany.State2TaxNumberColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string State3 {
                get {
                    return ((string)(this[this.tableCompany.State3Column]));
                }
                set {
                    this[this.tableCompany.State3Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string State3TaxNumber {
                get {
                    return ((string)(this[this.tableCompany.State3TaxNumberColumn]));
                }
                set {
                    this[this.tableCompany.State3TaxNumberColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string State4 {
                get {
                    return ((string)(this[this.tableCompany.State4Column]));
                }
                set {
                    this[this.tableCompany.State4Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string State4TaxNumber {
                get {
                    return ((string)(this[this.tableCompany.State4TaxNumberColumn]));
                }
                set {
                    this[this.tableCompany.State4TaxNumberColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string State5 {
                get {
                    return ((string)(this[this.tableCompany.State5Column]));
                }
                set {
                    this[this.tableCompany.State5Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string State5TaxNumber {
                get {
                    return ((string)(this[this.tableCompany.State5TaxNumberColumn]));
                }
                set {
                    this[this.tableCompany.State5TaxNumberColumn] = value;
                }
            }
            
            /// <summary>
            /// Phone through CompType are the nullable columns added after the state pairs. Each
            /// getter wraps the cast to turn a DBNull read into a StrongTypingException.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Phone {
                get {
                    try {
                        return ((string)(this[this.tableCompany.PhoneColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Phone\' in table \'Company\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCompany.PhoneColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string PhoneFax {
                get {
                    try {
                        return ((string)(this[this.tableCompany.PhoneFaxColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PhoneFax\' in table \'Company\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCompany.PhoneFaxColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Email {
                get {
                    try {
                        return ((string)(this[this.tableCompany.EmailColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Email\' in table \'Company\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCompany.EmailColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string WebSite {
                get {
                    try {
                        return ((string)(this[this.tableCompany.WebSiteColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'WebSite\' in table \'Company\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCompany.WebSiteColumn] = value;
                }
            }

            /// <summary>
            /// LegalAddr1 and LegalAddress2 are separate nullable columns, distinct from the
            /// non-nullable Address1 to Address4 columns. Each has its own Is/Set Null helpers.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string LegalAddr1 {
                get {
                    try {
                        return ((string)(this[this.tableCompany.LegalAddr1Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'LegalAddr1\' in table \'Company\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCompany.LegalAddr1Column] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string LegalPostalCode {
                get {
                    try {
                        return ((string)(this[this.tableCompany.LegalPostalCodeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'LegalPostalCode\' in table \'Company\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCompany.LegalPostalCodeColumn] = value;
                }
            }
            
            /// <summary>
            /// City, PostalCode and Country are nullable columns separate from the Legal and Ship
            /// variants. A DBNull read on any of them raises StrongTypingException.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string City {
                get {
                    try {
                        return ((string)(this[this.tableCompany.CityColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'City\' in table \'Company\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCompany.CityColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string PostalCode {
                get {
                    try {
                        return ((string)(this[this.tableCompany.PostalCodeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PostalCode\' in table \'Company\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCompany.PostalCodeColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Country {
                get {
                    try {
                        return ((string)(this[this.tableCompany.CountryColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Country\' in table \'Company\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCompany.CountryColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string LegalAddress2 {
                get {
                    try {
                        return ((string)(this[this.tableCompany.LegalAddress2Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'LegalAddress2\' in table \'Company\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCompany.LegalAddress2Column] = value;
                }
            }
            
            /// <summary>
            /// The ShipCity, ShipState and ShipPostalCode columns accept DBNull, unlike
            /// ShipmentName and the ShipmentAddress columns.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ShipCity {
                get {
                    try {
                        return ((string)(this[this.tableCompany.ShipCityColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ShipCity\' in table \'Company\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCompany.ShipCityColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ShipState {
                get {
                    try {
                        return ((string)(this[this.tableCompany.ShipStateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ShipState\' in table \'Company\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCompany.ShipStateColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ShipPostalCode {
                get {
                    try {
                        return ((string)(this[this.tableCompany.ShipPostalCodeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ShipPostalCode\' in table \'Company\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCompany.ShipPostalCodeColumn] = value;
                }
            }
            
            /// <summary>
            /// CompType is the last column in the schema order and is nullable. Its getter follows
            /// the same wrapped-cast pattern.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CompType {
                get {
                    try {
                        return ((string)(this[this.tableCompany.CompTypeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CompType\' in table \'Company\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCompany.CompTypeColumn] = value;
                }
            }
            
            /// <summary>
            /// Tests for DBNull in the current version of LegalName. Check this before reading the
            /// property to avoid StrongTypingException.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsLegalNameNull() {
                return this.IsNull(this.tableCompany.LegalNameColumn);
            }
            
            /// <summary>
            /// Stores DBNull in LegalName. A later read of the LegalName property will throw until
            /// a string is assigned again.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetLegalNameNull() {
                this[this.tableCompany.LegalNameColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Is/Set Null pairs exist only for the nineteen nullable columns. Calling a setter
            /// like this on a non-nullable column would break its AllowDBNull rule, so no such
            /// helper is offered there.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCompanyNameNull() {
                return this.IsNull(this.tableCompany.CompanyNameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCompanyNameNull() {
                this[this.tableCompany.CompanyNameColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Legal state, city and zip are nullable, so each has a test and a clear method.
            /// Clearing one of them raises the row-changing and row-changed events like any other
            /// assignment.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsLegalStateNull() {
                return this.IsNull(this.tableCompany.LegalStateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetLegalStateNull() {
                this[this.tableCompany.LegalStateColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsLegalCityNull() {
                return this.IsNull(this.tableCompany.LegalCityColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetLegalCityNull() {
                this[this.tableCompany.LegalCityColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsLegalZipNull() {
                return this.IsNull(this.tableCompany.LegalZipColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetLegalZipNull() {
                this[this.tableCompany.LegalZipColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Helpers for the contact columns Phone, PhoneFax, Email and WebSite follow. Each
            /// tests for DBNull or stores it through the cached column field.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPhoneNull() {
                return this.IsNull(this.tableCompany.PhoneColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPhoneNull() {
                this[this.tableCompany.PhoneColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPhoneFaxNull() {
                return this.IsNull(this.tableCompany.PhoneFaxColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPhoneFaxNull() {
                this[this.tableCompany.PhoneFaxColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsEmailNull() {
                return this.IsNull(this.tableCompany.EmailColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetEmailNull() {
                this[this.tableCompany.EmailColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsWebSiteNull() {
                return this.IsNull(this.tableCompany.WebSiteColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetWebSiteNull() {
                this[this.tableCompany.WebSiteColumn] = global::System.Convert.DBNull;
            }

            /// <summary>
            /// LegalAddr1 and LegalPostalCode helpers. They affect only their own columns, not the
            /// non-nullable Address1 to Address4 columns.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsLegalAddr1Null() {
                return this.IsNull(this.tableCompany.LegalAddr1Column);
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetLegalAddr1Null() {
                this[this.tableCompany.LegalAddr1Column] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsLegalPostalCodeNull() {
                return this.IsNull(this.tableCompany.LegalPostalCodeColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetLegalPostalCodeNull() {
                this[this.tableCompany.LegalPostalCodeColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// City, PostalCode and Country helpers. These columns are distinct from their Legal
            /// and Ship counterparts.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCityNull() {
                return this.IsNull(this.tableCompany.CityColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCityNull() {
                this[this.tableCompany.CityColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPostalCodeNull() {
                return this.IsNull(this.tableCompany.PostalCodeColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPostalCodeNull() {
                this[this.tableCompany.PostalCodeColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCountryNull() {
                return this.IsNull(this.tableCompany.CountryColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCountryNull() {
                this[this.tableCompany.CountryColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsLegalAddress2Null() {
                return this.IsNull(this.tableCompany.LegalAddress2Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetLegalAddress2Null() {
                this[this.tableCompany.LegalAddress2Column] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Ship city, state and postal code helpers. Clearing these is allowed, while the
            /// ShipmentName and ShipmentAddress columns offer no such helpers.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsShipCityNull() {
                return this.IsNull(this.tableCompany.ShipCityColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetShipCityNull() {
                this[this.tableCompany.ShipCityColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsShipStateNull() {
                return this.IsNull(this.tableCompany.ShipStateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetShipStateNull() {
                this[this.tableCompany.ShipStateColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsShipPostalCodeNull() {
                return this.IsNull(this.tableCompany.ShipPostalCodeColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetShipPostalCodeNull() {
                this[this.tableCompany.ShipPostalCodeColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Tests whether CompType holds DBNull.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCompTypeNull() {
                return this.IsNull(this.tableCompany.CompTypeColumn);
            }
            
            /// <summary>
            /// Clears CompType by storing DBNull. The last of the nullable-column helpers.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCompTypeNull() {
                this[this.tableCompany.CompTypeColumn] = global::System.Convert.DBNull;
            }
        }

        /// <summary>
        ///Row event argument class
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class CompanyRowChangeEvent : global::System.EventArgs {
            
            /// <summary>
            /// The affected row, stored as passed. The On overrides supply it already cast from the
            /// base event's DataRow.
            /// </summary>
            private CompanyRow eventRow;
            
            /// <summary>
            /// The DataRowAction reported by the base event, such as Add, Change or Delete, passed
            /// through unchanged.
            /// </summary>
            private global::System.Data.DataRowAction eventAction;
            
            /// <summary>
            /// Captures the row and action once. The class exposes no setters, so handlers cannot
            /// change what they receive.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
            public CompanyRowChangeEvent(CompanyRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }
            
            /// <summary>
            /// The row that raised the event, typed as CompanyRow so handlers can use the column
            /// properties without a cast.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public CompanyRow Row {
                get {
                    return this.eventRow;
                }
            }
            
            /// <summary>
            /// The base action for the event, letting one handler tell an add from a change or a
            /// delete.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataRowAction Action {
                get {
                    return this.eventAction;
                }
            }
        }
        
        /// <summary>
        /// Signature for the four typed row events. Handlers receive the table as sender and a
        /// CompanyRowChangeEvent carrying the row and action.
        /// </summary>
        public delegate void CompanyRowChangeEventHandler(object sender, CompanyRowChangeEvent e);
    }
}
#pragma warning restore 1591
