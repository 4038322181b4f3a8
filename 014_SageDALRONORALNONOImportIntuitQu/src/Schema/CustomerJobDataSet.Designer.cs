namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema {
    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    [global::System.ComponentModel.ToolboxItem(true)]
    [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema")]
    [global::System.Xml.Serialization.XmlRootAttribute("CustomerJobDataSet")]
    [global::System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
    public partial class CustomerJobDataSet : global::System.Data.DataSet {
        
        private CustomerJobDataTable tableCustomerJob;
        private global::System.Data.SchemaSerializationMode _schemaSerializationMode = global::System.Data.SchemaSerializationMode.IncludeSchema;
            
        /// <summary>
        ///Initializes a new instance of the <see cref="CustomerJobDataSet"/> class.
        ///</summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public CustomerJobDataSet() {
			this.BeginInit();
			this.InitClass();
			global::System.ComponentModel.CollectionChangeEventHandler schemaChangedHandler1 = new global::System.ComponentModel.CollectionChangeEventHandler(this.SchemaChanged);
			base.Tables.CollectionChanged += schemaChangedHandler1;
			base.Relations.CollectionChanged += schemaChangedHandler1;
			this.EndInit();
        }
		
        /// <summary>
        ///Initializes a new instance of <see cref="CustomerJobDataSet"/> class with the specified <see cref="global::System.Runtime.Serialization.SerializationInfo"/> and <see cref="global::System.Runtime.Serialization.StreamingContext"/>.
        ///</summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        protected CustomerJobDataSet(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : 
                base(info, context, false) {
            if ((this.IsBinarySerialized(info, context) == true)) {
                this.InitVars(false);
                global::System.ComponentModel.CollectionChangeEventHandler schemaChangedHandler1 = new global::System.ComponentModel.CollectionChangeEventHandler(this.SchemaChanged);
                this.Tables.CollectionChanged += schemaChangedHandler1;
                this.Relations.CollectionChanged += schemaChangedHandler1;
                return;
            }
            string strSchema = ((string)(info.GetValue("XmlSchema", typeof(string))));
            if ((this.DetermineSchemaSerializationMode(info, context) == global::System.Data.SchemaSerializationMode.IncludeSchema)) {
                global::System.Data.DataSet ds = new global::System.Data.DataSet();
                ds.ReadXmlSchema(new global::System.Xml.XmlTextReader(new global::System.IO.StringReader(strSchema)));
                if ((ds.Tables["CustomerJob"] != null)) {
                    base.Tables.Add(new CustomerJobDataTable(ds.Tables["CustomerJob"]));
                }
                this.DataSetName = ds.DataSetName;
                this.Prefix = ds.Prefix;
                this.Namespace = ds.Namespace;
                this.Locale = ds.Locale;
                this.CaseSensitive = ds.CaseSensitive;
                this.EnforceConstraints = ds.EnforceConstraints;
                this.Merge(ds, false, global::System.Data.MissingSchemaAction.Add);
                this.InitVars();
            }
            else {
                this.ReadXmlSchema(new global::System.Xml.XmlTextReader(new global::System.IO.StringReader(strSchema)));
            }
            this.GetSerializationData(info, context);
            global::System.ComponentModel.CollectionChangeEventHandler schemaChangedHandler = new global::System.ComponentModel.CollectionChangeEventHandler(this.SchemaChanged);
            base.Tables.CollectionChanged += schemaChangedHandler;
            this.Relations.CollectionChanged += schemaChangedHandler;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public CustomerJobDataTable CustomerJob {
            get {
                return this.tableCustomerJob;
            }
        }
        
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
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public new global::System.Data.DataTableCollection Tables {
            get {
                return base.Tables;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public new global::System.Data.DataRelationCollection Relations {
            get {
                return base.Relations;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        protected override void InitializeDerivedDataSet() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public override global::System.Data.DataSet Clone() {
            CustomerJobDataSet cln = ((CustomerJobDataSet)(base.Clone()));
            cln.InitVars();
            cln.SchemaSerializationMode = this.SchemaSerializationMode;
            return cln;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        protected override bool ShouldSerializeTables() {
            return false;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        protected override bool ShouldSerializeRelations() {
            return false;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        protected override void ReadXmlSerializable(global::System.Xml.XmlReader reader) {
            if ((this.DetermineSchemaSerializationMode(reader) == global::System.Data.SchemaSerializationMode.IncludeSchema)) {
                this.Reset();
                global::System.Data.DataSet ds = new global::System.Data.DataSet();
                ds.ReadXml(reader);
                if ((ds.Tables["CustomerJob"] != null)) {
                    base.Tables.Add(new CustomerJobDataTable(ds.Tables["CustomerJob"]));
                }
                this.DataSetName = ds.DataSetName;
                this.Prefix = ds.Prefix;
                this.Namespace = ds.Namespace;
                this.Locale = ds.Locale;
                this.CaseSensitive = ds.CaseSensitive;
                this.EnforceConstraints = ds.EnforceConstraints;
                this.Merge(ds, false, global::System.Data.MissingSchemaAction.Add);
                this.InitVars();
            }
            else {
                this.ReadXml(reader);
                this.InitVars();
            }
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        protected override global::System.Xml.Schema.XmlSchema GetSchemaSerializable() {
            global::System.IO.MemoryStream stream = new global::System.IO.MemoryStream();
            this.WriteXmlSchema(new global::System.Xml.XmlTextWriter(stream, null));
            stream.Position = 0;
            return global::System.Xml.Schema.XmlSchema.Read(new global::System.Xml.XmlTextReader(stream), null);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        internal void InitVars() {
            this.InitVars(true);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        internal void InitVars(bool initTable) {
            this.tableCustomerJob = ((CustomerJobDataTable)(base.Tables["CustomerJob"]));
            if ((initTable == true)) {
                if ((this.tableCustomerJob != null)) {
                    this.tableCustomerJob.InitVars();
                }
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void InitClass() {
            this.DataSetName = "CustomerJobDataSet";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/CustomerJob.xsd";
            this.EnforceConstraints = true;
            this.SchemaSerializationMode = global::System.Data.SchemaSerializationMode.IncludeSchema;
            this.tableCustomerJob = new CustomerJobDataTable();
            base.Tables.Add(this.tableCustomerJob);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private bool ShouldSerializeCustomerJob() {
            return false;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void SchemaChanged(object sender, global::System.ComponentModel.CollectionChangeEventArgs e) {
            if ((e.Action == global::System.ComponentModel.CollectionChangeAction.Remove)) {
                this.InitVars();
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedDataSetSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
            CustomerJobDataSet ds = new CustomerJobDataSet();
            global::System.Xml.Schema.XmlSchemaComplexType type = new global::System.Xml.Schema.XmlSchemaComplexType();
            global::System.Xml.Schema.XmlSchemaSequence sequence = new global::System.Xml.Schema.XmlSchemaSequence();
            global::System.Xml.Schema.XmlSchemaAny any = new global::System.Xml.Schema.XmlSchemaAny();
            any.Namespace = ds.Namespace;
            sequence.Items.Add(any);
            type.Particle = sequence;
            global::System.Xml.Schema.XmlSchema dsSchema = ds.GetSchemaSerializable();
            if (xs.Contains(dsSchema.TargetNamespace)) {
                global::System.IO.MemoryStream s1 = new global::System.IO.MemoryStream();
                global::System.IO.MemoryStream s2 = new global::System.IO.MemoryStream();
                try {
                    global::System.Xml.Schema.XmlSchema schema = null;
                    dsSchema.Write(s1);
                    for (global::System.Collections.IEnumerator schemas = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator(); schemas.MoveNext(); ) {
                        schema = ((global::System.Xml.Schema.XmlSchema)(schemas.Current));
                        s2.SetLength(0);
                        schema.Write(s2);
                        if ((s1.Length == s2.Length)) {
                            s1.Position = 0;
                            s2.Position = 0;
                            for (; ((s1.Position != s1.Length) 
                                        && (s1.ReadByte() == s2.ReadByte())); ) {
                                ;
                            }
                            if ((s1.Position == s1.Length)) {
                                return type;
                            }
                        }
                    }
                }
                finally {
                    if ((s1 != null)) {
                        s1.Close();
                    }
                    if ((s2 != null)) {
                        s2.Close();
                    }
                }
            }
            xs.Add(dsSchema);
            return type;
        }
        
        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class CustomerJobDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            
            private global::System.Data.DataColumn columnKey;
            
            private global::System.Data.DataColumn columnUseTaxCode;
            
            private global::System.Data.DataColumn columnNestLevel;
            
            private global::System.Data.DataColumn columnParent;
            
            private global::System.Data.DataColumn columnInActive;
            
            private global::System.Data.DataColumn columnName;
            
            private global::System.Data.DataColumn columnBillAddress1;
            
            private global::System.Data.DataColumn columnBillAddress2;
            
            private global::System.Data.DataColumn columnBillAddress3;
            
            private global::System.Data.DataColumn columnBillAddress4;
            
            private global::System.Data.DataColumn columnBillAddress5;
            
            private global::System.Data.DataColumn columnShipmentAddress1;
            
            private global::System.Data.DataColumn columnShipmentAddress2;
            
            private global::System.Data.DataColumn columnShipmentAddress3;
            
            private global::System.Data.DataColumn columnShipmentAddress4;
            
            private global::System.Data.DataColumn columnShipmentAddress5;
            
            private global::System.Data.DataColumn columnPhone;
            
            private global::System.Data.DataColumn columnPhone2;
            
            private global::System.Data.DataColumn columnPhoneFax;
            
            private global::System.Data.DataColumn columnContact;
            
            private global::System.Data.DataColumn columnContact2;
            
            private global::System.Data.DataColumn columnReSaleNumber;
            
            private global::System.Data.DataColumn columnSalesRepKey;
            
            private global::System.Data.DataColumn columnCreditLimit;
            
            private global::System.Data.DataColumn columnTerms;
            
            private global::System.Data.DataColumn columnCustomerType;
            
            private global::System.Data.DataColumn columnBalance;
            
            private global::System.Data.DataColumn columnAccount;
            
            private global::System.Data.DataColumn columnTaxCode;
            
            private global::System.Data.DataColumn columnFirstName;
            
            private global::System.Data.DataColumn columnMiddleName;
            
            private global::System.Data.DataColumn columnLastName;
            
            private global::System.Data.DataColumn columnJobDescription;
            
            private global::System.Data.DataColumn columnJobType;
            
            private global::System.Data.DataColumn columnJobStatus;
            
            private global::System.Data.DataColumn columnJobStart;
            
            private global::System.Data.DataColumn columnJobProjectedEnd;
            
            private global::System.Data.DataColumn columnJobActualEnd;
            
            private global::System.Data.DataColumn columnQuote;
            
            private global::System.Data.DataColumn columnSalutation;
            
            private global::System.Data.DataColumn columnCompanyName;
            
            private global::System.Data.DataColumn columnNotes;
            
            private global::System.Data.DataColumn columnCustomField1;
            
            private global::System.Data.DataColumn columnCustomField2;
            
            private global::System.Data.DataColumn columnCustomField3;
            
            private global::System.Data.DataColumn columnCustomField4;
            
            private global::System.Data.DataColumn columnCustomField5;
            
            private global::System.Data.DataColumn columnEmail;
            
            private global::System.Data.DataColumn columnPriceLevel;
            
            private global::System.Data.DataColumn columnCurrency;
            
            private global::System.Data.DataColumn columnFullName;
            
            private global::System.Data.DataColumn columnCustomField6;
            
            private global::System.Data.DataColumn columnCustomField7;
            
            private global::System.Data.DataColumn columnCustomField8;
            
            private global::System.Data.DataColumn columnCustomField9;
            
            private global::System.Data.DataColumn columnCustomField10;
            
            private global::System.Data.DataColumn columnCustomField11;
            
            private global::System.Data.DataColumn columnCustomField12;
            
            private global::System.Data.DataColumn columnCustomField13;
            
            private global::System.Data.DataColumn columnCustomField14;
            
            private global::System.Data.DataColumn columnCustomField15;
            
            private global::System.Data.DataColumn columnBillCity;
            
            private global::System.Data.DataColumn columnBillState;
            
            private global::System.Data.DataColumn columnBillPostalCode;
            
            private global::System.Data.DataColumn columnShipCity;
            
            private global::System.Data.DataColumn columnShipState;
            
            private global::System.Data.DataColumn columnShipPostalCode;
            
            private global::System.Data.DataColumn columnSalesTax;
            
            private global::System.Data.DataColumn columnCustomerLabel1;
            
            private global::System.Data.DataColumn columnCustomerLabel2;
            
            private global::System.Data.DataColumn columnCustomerLabel3;
            
            private global::System.Data.DataColumn columnCustomerLabel4;
            
            private global::System.Data.DataColumn columnCustomerLabel5;
            
            private global::System.Data.DataColumn columnCustomerLabel6;
            
            private global::System.Data.DataColumn columnCustomerLabel7;
            
            private global::System.Data.DataColumn columnBillCountry;
            
            private global::System.Data.DataColumn columnShipCountry;
            
            private global::System.Data.DataColumn columnTaxItem;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public CustomerJobDataTable() {
                this.TableName = "CustomerJob";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal CustomerJobDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) {
                    this.CaseSensitive = table.CaseSensitive;
                }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) {
                    this.Locale = table.Locale;
                }
                if ((table.Namespace != table.DataSet.Namespace)) {
                    this.Namespace = table.Namespace;
                }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected CustomerJobDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : 
                    base(info, context) {
                this.InitVars();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn KeyColumn {
                get {
                    return this.columnKey;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn UseTaxCodeColumn {
                get {
                    return this.columnUseTaxCode;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn NestLevelColumn {
                get {
                    return this.columnNestLevel;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn ParentColumn {
                get {
                    return this.columnParent;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn InActiveColumn {
                get {
                    return this.columnInActive;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn NameColumn {
                get {
                    return this.columnName;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn BillAddress1Column {
                get {
                    return this.columnBillAddress1;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn BillAddress2Column {
                get {
                    return this.columnBillAddress2;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn BillAddress3Column {
                get {
                    return this.columnBillAddress3;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn BillAddress4Column {
                get {
                    return this.columnBillAddress4;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn BillAddress5Column {
                get {
                    return this.columnBillAddress5;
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
            public global::System.Data.DataColumn ShipmentAddress5Column {
                get {
                    return this.columnShipmentAddress5;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn PhoneColumn {
                get {
                    return this.columnPhone;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn Phone2Column {
                get {
                    return this.columnPhone2;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn PhoneFaxColumn {
                get {
                    return this.columnPhoneFax;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn ContactColumn {
                get {
                    return this.columnContact;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn Contact2Column {
                get {
                    return this.columnContact2;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn ReSaleNumberColumn {
                get {
                    return this.columnReSaleNumber;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn SalesRepKeyColumn {
                get {
                    return this.columnSalesRepKey;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CreditLimitColumn {
                get {
                    return this.columnCreditLimit;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn TermsColumn {
                get {
                    return this.columnTerms;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CustomerTypeColumn {
                get {
                    return this.columnCustomerType;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn BalanceColumn {
                get {
                    return this.columnBalance;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn AccountColumn {
                get {
                    return this.columnAccount;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn TaxCodeColumn {
                get {
                    return this.columnTaxCode;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn FirstNameColumn {
                get {
                    return this.columnFirstName;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn MiddleNameColumn {
                get {
                    return this.columnMiddleName;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn LastNameColumn {
                get {
                    return this.columnLastName;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn JobDescriptionColumn {
                get {
                    return this.columnJobDescription;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn JobTypeColumn {
                get {
                    return this.columnJobType;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn JobStatusColumn {
                get {
                    return this.columnJobStatus;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn JobStartColumn {
                get {
                    return this.columnJobStart;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn JobProjectedEndColumn {
                get {
                    return this.columnJobProjectedEnd;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn JobActualEndColumn {
                get {
                    return this.columnJobActualEnd;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn QuoteColumn {
                get {
                    return this.columnQuote;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn SalutationColumn {
                get {
                    return this.columnSalutation;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CompanyNameColumn {
                get {
                    return this.columnCompanyName;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn NotesColumn {
                get {
                    return this.columnNotes;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CustomField1Column {
                get {
                    return this.columnCustomField1;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CustomField2Column {
                get {
                    return this.columnCustomField2;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CustomField3Column {
                get {
                    return this.columnCustomField3;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CustomField4Column {
                get {
                    return this.columnCustomField4;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CustomField5Column {
                get {
                    return this.columnCustomField5;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn EmailColumn {
                get {
                    return this.columnEmail;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn PriceLevelColumn {
                get {
                    return this.columnPriceLevel;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CurrencyColumn {
                get {
                    return this.columnCurrency;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn FullNameColumn {
                get {
                    return this.columnFullName;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CustomField6Column {
                get {
                    return this.columnCustomField6;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CustomField7Column {
                get {
                    return this.columnCustomField7;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CustomField8Column {
                get {
                    return this.columnCustomField8;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CustomField9Column {
                get {
                    return this.columnCustomField9;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CustomField10Column {
                get {
                    return this.columnCustomField10;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CustomField11Column {
                get {
                    return this.columnCustomField11;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CustomField12Column {
                get {
                    return this.columnCustomField12;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CustomField13Column {
                get {
                    return this.columnCustomField13;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CustomField14Column {
                get {
                    return this.columnCustomField14;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CustomField15Column {
                get {
                    return this.columnCustomField15;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn BillCityColumn {
                get {
                    return this.columnBillCity;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn BillStateColumn {
                get {
                    return this.columnBillState;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn BillPostalCodeColumn {
                get {
                    return this.columnBillPostalCode;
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
            public global::System.Data.DataColumn SalesTaxColumn {
                get {
                    return this.columnSalesTax;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CustomerLabel1Column {
                get {
                    return this.columnCustomerLabel1;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CustomerLabel2Column {
                get {
                    return this.columnCustomerLabel2;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CustomerLabel3Column {
                get {
                    return this.columnCustomerLabel3;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CustomerLabel4Column {
                get {
                    return this.columnCustomerLabel4;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CustomerLabel5Column {
                get {
                    return this.columnCustomerLabel5;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CustomerLabel6Column {
                get {
                    return this.columnCustomerLabel6;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CustomerLabel7Column {
                get {
                    return this.columnCustomerLabel7;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn BillCountryColumn {
                get {
                    return this.columnBillCountry;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn ShipCountryColumn {
                get {
                    return this.columnShipCountry;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn TaxItemColumn {
                get {
                    return this.columnTaxItem;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get {
                    return this.Rows.Count;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public CustomerJobRow this[int index] {
                get {
                    return ((CustomerJobRow)(this.Rows[index]));
                }
            }
            
            public event CustomerJobRowChangeEventHandler CustomerJobRowChanging;
            
            public event CustomerJobRowChangeEventHandler CustomerJobRowChanged;
            
            public event CustomerJobRowChangeEventHandler CustomerJobRowDeleting;
            
            public event CustomerJobRowChangeEventHandler CustomerJobRowDeleted;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void AddCustomerJobRow(CustomerJobRow row) {
                this.Rows.Add(row);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public CustomerJobRow AddCustomerJobRow(int Key, string UseTaxCode, int NestLevel, int Parent, string InActive, string Name, string BillAddress1, string BillAddress2, string BillAddress3, string BillAddress4, string BillAddress5, string ShipmentAddress1, string ShipmentAddress2, string ShipmentAddress3, string ShipmentAddress4, string ShipmentAddress5, string Phone, string Phone2, string PhoneFax, string Contact, string Contact2, string ReSaleNumber, uint SalesRepKey, decimal CreditLimit, int Terms, int CustomerType, decimal Balance, string Account, int TaxCode, string FirstName, string MiddleName, string LastName, string JobDescription, int JobType, string JobStatus, System.DateTime JobStart, System.DateTime JobProjectedEnd, System.DateTime JobActualEnd, decimal Quote, string Salutation, string CompanyName, string Notes, string CustomField1, string CustomField2, string CustomField3, string CustomField4, string CustomField5, string Email, int PriceLevel, int Currency, string FullName, string CustomField6, string CustomField7, string CustomField8, string CustomField9, string CustomField10, string CustomField11, string CustomField12, string CustomField13, string CustomField14, string CustomField15, string BillCity, string BillState, string BillPostalCode, string ShipCity, string ShipState, string ShipPostalCode, int SalesTax, string CustomerLabel1, string CustomerLabel2, System.TimeSpan CustomerLabel3, string CustomerLabel4, string CustomerLabel5, string CustomerLabel6, string CustomerLabel7, string BillCountry, string ShipCountry, int TaxItem) {
                CustomerJobRow rowCustomerJobRow = ((CustomerJobRow)(this.NewRow()));
                object[] columnValuesArray = new object[] {
                        Key,
                        UseTaxCode,
                        NestLevel,
                        Parent,
                        InActive,
                        Name,
                        BillAddress1,
                        BillAddress2,
                        BillAddress3,
                        BillAddress4,
                        BillAddress5,
                        ShipmentAddress1,
                        ShipmentAddress2,
                        ShipmentAddress3,
                        ShipmentAddress4,
                        ShipmentAddress5,
                        Phone,
                        Phone2,
                        PhoneFax,
                        Contact,
                        Contact2,
                        ReSaleNumber,
                        SalesRepKey,
                        CreditLimit,
                        Terms,
                        CustomerType,
                        Balance,
                        Account,
                        TaxCode,
                        FirstName,
                        MiddleName,
                        LastName,
                        JobDescription,
                        JobType,
                        JobStatus,
                        JobStart,
                        JobProjectedEnd,
                        JobActualEnd,
                        Quote,
                        Salutation,
                        CompanyName,
                        Notes,
                        CustomField1,
                        CustomField2,
                        CustomField3,
                        CustomField4,
                        CustomField5,
                        Email,
                        PriceLevel,
                        Currency,
                        FullName,
                        CustomField6,
                        CustomField7,
                        CustomField8,
                        CustomField9,
                        CustomField10,
                        CustomField11,
                        CustomField12,
                        CustomField13,
                        CustomField14,
                        CustomField15,
                        BillCity,
                        BillState,
                        BillPostalCode,
                        ShipCity,
                        ShipState,
                        ShipPostalCode,
                        SalesTax,
                        CustomerLabel1,
                        CustomerLabel2,
                        CustomerLabel3,
                        CustomerLabel4,
                        CustomerLabel5,
                        CustomerLabel6,
                        CustomerLabel7,
                        BillCountry,
                        ShipCountry,
                        TaxItem};
                rowCustomerJobRow.ItemArray = columnValuesArray;
                this.Rows.Add(rowCustomerJobRow);
                return rowCustomerJobRow;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public virtual global::System.Collections.IEnumerator GetEnumerator() {
                return this.Rows.GetEnumerator();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public override global::System.Data.DataTable Clone() {
                CustomerJobDataTable cln = ((CustomerJobDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override global::System.Data.DataTable CreateInstance() {
                return new CustomerJobDataTable();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal void InitVars() {
                this.columnKey = base.Columns["Key"];
                this.columnUseTaxCode = base.Columns["UseTaxCode"];
                this.columnNestLevel = base.Columns["NestLevel"];
                this.columnParent = base.Columns["Parent"];
                this.columnInActive = base.Columns["InActive"];
                this.columnName = base.Columns["Name"];
                this.columnBillAddress1 = base.Columns["BillAddress1"];
                this.columnBillAddress2 = base.Columns["BillAddress2"];
                this.columnBillAddress3 = base.Columns["BillAddress3"];
                this.columnBillAddress4 = base.Columns["BillAddress4"];
                this.columnBillAddress5 = base.Columns["BillAddress5"];
                this.columnShipmentAddress1 = base.Columns["ShipmentAddress1"];
                this.columnShipmentAddress2 = base.Columns["ShipmentAddress2"];
                this.columnShipmentAddress3 = base.Columns["ShipmentAddress3"];
                this.columnShipmentAddress4 = base.Columns["ShipmentAddress4"];
                this.columnShipmentAddress5 = base.Columns["ShipmentAddress5"];
                this.columnPhone = base.Columns["Phone"];
                this.columnPhone2 = base.Columns["Phone2"];
                this.columnPhoneFax = base.Columns["PhoneFax"];
                this.columnContact = base.Columns["Contact"];
                this.columnContact2 = base.Columns["Contact2"];
                this.columnReSaleNumber = base.Columns["ReSaleNumber"];
                this.columnSalesRepKey = base.Columns["SalesRepKey"];
                this.columnCreditLimit = base.Columns["CreditLimit"];
                this.columnTerms = base.Columns["Terms"];
                this.columnCustomerType = base.Columns["CustomerType"];
                this.columnBalance = base.Columns["Balance"];
                this.columnAccount = base.Columns["Account"];
                this.columnTaxCode = base.Columns["TaxCode"];
                this.columnFirstName = base.Columns["FirstName"];
                this.columnMiddleName = base.Columns["MiddleName"];
                this.columnLastName = base.Columns["LastName"];
                this.columnJobDescription = base.Columns["JobDescription"];
                this.columnJobType = base.Columns["JobType"];
                this.columnJobStatus = base.Columns["JobStatus"];
                this.columnJobStart = base.Columns["JobStart"];
                this.columnJobProjectedEnd = base.Columns["JobProjectedEnd"];
                this.columnJobActualEnd = base.Columns["JobActualEnd"];
                this.columnQuote = base.Columns["Quote"];
                this.columnSalutation = base.Columns["Salutation"];
                this.columnCompanyName = base.Columns["CompanyName"];
                this.columnNotes = base.Columns["Notes"];
                this.columnCustomField1 = base.Columns["CustomField1"];
                this.columnCustomField2 = base.Columns["CustomField2"];
                this.columnCustomField3 = base.Columns["CustomField3"];
                this.columnCustomField4 = base.Columns["CustomField4"];
                this.columnCustomField5 = base.Columns["CustomField5"];
                this.columnEmail = base.Columns["Email"];
                this.columnPriceLevel = base.Columns["PriceLevel"];
                this.columnCurrency = base.Columns["Currency"];
                this.columnFullName = base.Columns["FullName"];
                this.columnCustomField6 = base.Columns["CustomField6"];
                this.columnCustomField7 = base.Columns["CustomField7"];
                this.columnCustomField8 = base.Columns["CustomField8"];
                this.columnCustomField9 = base.Columns["CustomField9"];
                this.columnCustomField10 = base.Columns["CustomField10"];
                this.columnCustomField11 = base.Columns["CustomField11"];
                this.columnCustomField12 = base.Columns["CustomField12"];
                this.columnCustomField13 = base.Columns["CustomField13"];
                this.columnCustomField14 = base.Columns["CustomField14"];
                this.columnCustomField15 = base.Columns["CustomField15"];
                this.columnBillCity = base.Columns["BillCity"];
                this.columnBillState = base.Columns["BillState"];
                this.columnBillPostalCode = base.Columns["BillPostalCode"];
                this.columnShipCity = base.Columns["ShipCity"];
                this.columnShipState = base.Columns["ShipState"];
                this.columnShipPostalCode = base.Columns["ShipPostalCode"];
                this.columnSalesTax = base.Columns["SalesTax"];
                this.columnCustomerLabel1 = base.Columns["CustomerLabel1"];
                this.columnCustomerLabel2 = base.Columns["CustomerLabel2"];
                this.columnCustomerLabel3 = base.Columns["CustomerLabel3"];
                this.columnCustomerLabel4 = base.Columns["CustomerLabel4"];
                this.columnCustomerLabel5 = base.Columns["CustomerLabel5"];
                this.columnCustomerLabel6 = base.Columns["CustomerLabel6"];
                this.columnCustomerLabel7 = base.Columns["CustomerLabel7"];
                this.columnBillCountry = base.Columns["BillCountry"];
                this.columnShipCountry = base.Columns["ShipCountry"];
                this.columnTaxItem = base.Columns["TaxItem"];
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            private void InitClass() {
                this.columnKey = new global::System.Data.DataColumn("Key", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnKey);
                this.columnUseTaxCode = new global::System.Data.DataColumn("UseTaxCode", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnUseTaxCode);
                this.columnNestLevel = new global::System.Data.DataColumn("NestLevel", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNestLevel);
                this.columnParent = new global::System.Data.DataColumn("Parent", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnParent);
                this.columnInActive = new global::System.Data.DataColumn("InActive", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnInActive);
                this.columnName = new global::System.Data.DataColumn("Name", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnName);
                this.columnBillAddress1 = new global::System.Data.DataColumn("BillAddress1", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnBillAddress1);
                this.columnBillAddress2 = new global::System.Data.DataColumn("BillAddress2", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnBillAddress2);
                this.columnBillAddress3 = new global::System.Data.DataColumn("BillAddress3", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnBillAddress3);
                this.columnBillAddress4 = new global::System.Data.DataColumn("BillAddress4", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnBillAddress4);
                this.columnBillAddress5 = new global::System.Data.DataColumn("BillAddress5", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnBillAddress5);
                this.columnShipmentAddress1 = new global::System.Data.DataColumn("ShipmentAddress1", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnShipmentAddress1);
                this.columnShipmentAddress2 = new global::System.Data.DataColumn("ShipmentAddress2", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnShipmentAddress2);
                this.columnShipmentAddress3 = new global::System.Data.DataColumn("ShipmentAddress3", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnShipmentAddress3);
                this.columnShipmentAddress4 = new global::System.Data.DataColumn("ShipmentAddress4", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnShipmentAddress4);
                this.columnShipmentAddress5 = new global::System.Data.DataColumn("ShipmentAddress5", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnShipmentAddress5);
                this.columnPhone = new global::System.Data.DataColumn("Phone", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPhone);
                this.columnPhone2 = new global::System.Data.DataColumn("Phone2", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPhone2);
                this.columnPhoneFax = new global::System.Data.DataColumn("PhoneFax", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPhoneFax);
                this.columnContact = new global::System.Data.DataColumn("Contact", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnContact);
                this.columnContact2 = new global::System.Data.DataColumn("Contact2", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnContact2);
                this.columnReSaleNumber = new global::System.Data.DataColumn("ReSaleNumber", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnReSaleNumber);
                this.columnSalesRepKey = new global::System.Data.DataColumn("SalesRepKey", typeof(uint), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSalesRepKey);
                this.columnCreditLimit = new global::System.Data.DataColumn("CreditLimit", typeof(decimal), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCreditLimit);
                this.columnTerms = new global::System.Data.DataColumn("Terms", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTerms);
                this.columnCustomerType = new global::System.Data.DataColumn("CustomerType", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCustomerType);
                this.columnBalance = new global::System.Data.DataColumn("Balance", typeof(decimal), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnBalance);
                this.columnAccount = new global::System.Data.DataColumn("Account", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAccount);
                this.columnTaxCode = new global::System.Data.DataColumn("TaxCode", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTaxCode);
                this.columnFirstName = new global::System.Data.DataColumn("FirstName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFirstName);
                this.columnMiddleName = new global::System.Data.DataColumn("MiddleName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnMiddleName);
                this.columnLastName = new global::System.Data.DataColumn("LastName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLastName);
                this.columnJobDescription = new global::System.Data.DataColumn("JobDescription", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnJobDescription);
                this.columnJobType = new global::System.Data.DataColumn("JobType", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnJobType);
                this.columnJobStatus = new global::System.Data.DataColumn("JobStatus", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnJobStatus);
                this.columnJobStart = new global::System.Data.DataColumn("JobStart", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnJobStart);
                this.columnJobProjectedEnd = new global::System.Data.DataColumn("JobProjectedEnd", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnJobProjectedEnd);
                this.columnJobActualEnd = new global::System.Data.DataColumn("JobActualEnd", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnJobActualEnd);
                this.columnQuote = new global::System.Data.DataColumn("Quote", typeof(decimal), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnQuote);
                this.columnSalutation = new global::System.Data.DataColumn("Salutation", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSalutation);
                this.columnCompanyName = new global::System.Data.DataColumn("CompanyName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCompanyName);
                this.columnNotes = new global::System.Data.DataColumn("Notes", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNotes);
                this.columnCustomField1 = new global::System.Data.DataColumn("CustomField1", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCustomField1);
                this.columnCustomField2 = new global::System.Data.DataColumn("CustomField2", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCustomField2);
                this.columnCustomField3 = new global::System.Data.DataColumn("CustomField3", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCustomField3);
                this.columnCustomField4 = new global::System.Data.DataColumn("CustomField4", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCustomField4);
                this.columnCustomField5 = new global::System.Data.DataColumn("CustomField5", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCustomField5);
                this.columnEmail = new global::System.Data.DataColumn("Email", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEmail);
                this.columnPriceLevel = new global::System.Data.DataColumn("PriceLevel", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPriceLevel);
                this.columnCurrency = new global::System.Data.DataColumn("Currency", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCurrency);
                this.columnFullName = new global::System.Data.DataColumn("FullName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFullName);
                this.columnCustomField6 = new global::System.Data.DataColumn("CustomField6", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCustomField6);
                this.columnCustomField7 = new global::System.Data.DataColumn("CustomField7", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCustomField7);
                this.columnCustomField8 = new global::System.Data.DataColumn("CustomField8", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCustomField8);
                this.columnCustomField9 = new global::System.Data.DataColumn("CustomField9", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCustomField9);
                this.columnCustomField10 = new global::System.Data.DataColumn("CustomField10", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCustomField10);
                this.columnCustomField11 = new global::System.Data.DataColumn("CustomField11", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCustomField11);
                this.columnCustomField12 = new global::System.Data.DataColumn("CustomField12", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCustomField12);
                this.columnCustomField13 = new global::System.Data.DataColumn("CustomField13", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCustomField13);
                this.columnCustomField14 = new global::System.Data.DataColumn("CustomField14", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCustomField14);
                this.columnCustomField15 = new global::System.Data.DataColumn("CustomField15", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCustomField15);
                this.columnBillCity = new global::System.Data.DataColumn("BillCity", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnBillCity);
                this.columnBillState = new global::System.Data.DataColumn("BillState", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnBillState);
                this.columnBillPostalCode = new global::System.Data.DataColumn("BillPostalCode", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnBillPostalCode);
                this.columnShipCity = new global::System.Data.DataColumn("ShipCity", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnShipCity);
                this.columnShipState = new global::System.Data.DataColumn("ShipState", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnShipState);
                this.columnShipPostalCode = new global::System.Data.DataColumn("ShipPostalCode", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnShipPostalCode);
                this.columnSalesTax = new global::System.Data.DataColumn("SalesTax", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSalesTax);
                this.columnCustomerLabel1 = new global::System.Data.DataColumn("CustomerLabel1", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCustomerLabel1);
                this.columnCustomerLabel2 = new global::System.Data.DataColumn("CustomerLabel2", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCustomerLabel2);
                this.columnCustomerLabel3 = new global::System.Data.DataColumn("CustomerLabel3", typeof(global::System.TimeSpan), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCustomerLabel3);
                this.columnCustomerLabel4 = new global::System.Data.DataColumn("CustomerLabel4", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCustomerLabel4);
                this.columnCustomerLabel5 = new global::System.Data.DataColumn("CustomerLabel5", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCustomerLabel5);
                this.columnCustomerLabel6 = new global::System.Data.DataColumn("CustomerLabel6", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCustomerLabel6);
                this.columnCustomerLabel7 = new global::System.Data.DataColumn("CustomerLabel7", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCustomerLabel7);
                this.columnBillCountry = new global::System.Data.DataColumn("BillCountry", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnBillCountry);
                this.columnShipCountry = new global::System.Data.DataColumn("ShipCountry", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnShipCountry);
                this.columnTaxItem = new global::System.Data.DataColumn("TaxItem", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTaxItem);
                this.columnKey.Caption = "nKey";
                this.columnUseTaxCode.Caption = "bUseTaxCode";
                this.columnNestLevel.Caption = "nNestLevel";
                this.columnParent.Caption = "kParent";
                this.columnInActive.Caption = "bInactive";
                this.columnName.AllowDBNull = false;
                this.columnName.Caption = "sName";
                this.columnBillAddress1.Caption = "sBillAddr1";
                this.columnBillAddress2.Caption = "sBillAddr2";
                this.columnBillAddress3.Caption = "sBillAddr3";
                this.columnBillAddress4.Caption = "sBillAddr4";
                this.columnBillAddress5.Caption = "sBillAddr5";
                this.columnShipmentAddress1.Caption = "sShipAddr1";
                this.columnShipmentAddress2.Caption = "sShipAddr2";
                this.columnShipmentAddress3.Caption = "sShipAddr3";
                this.columnShipmentAddress4.Caption = "sShipAddr4";
                this.columnShipmentAddress5.Caption = "sShipAddr5";
                this.columnPhone.Caption = "sPhone";
                this.columnPhone2.Caption = "sPhone2";
                this.columnPhoneFax.Caption = "sPhoneFax";
                this.columnContact.Caption = "sContact";
                this.columnContact2.Caption = "sContact2";
                this.columnReSaleNumber.Caption = "sResaleNum";
                this.columnSalesRepKey.Caption = "kEmployee";
                this.columnCreditLimit.Caption = "mCreditLimit";
                this.columnTerms.Caption = "kTerms";
                this.columnCustomerType.Caption = "kCustType";
                this.columnBalance.Caption = "mBalance";
                this.columnAccount.Caption = "sAccount";
                this.columnTaxCode.Caption = "kTaxCode";
                this.columnFirstName.Caption = "sFirstName";
                this.columnMiddleName.Caption = "sMidName";
                this.columnLastName.Caption = "sLastName";
                this.columnJobDescription.Caption = "sJobDescr";
                this.columnJobType.Caption = "kJobType";
                this.columnJobStatus.Caption = "sJobStatus";
                this.columnJobStart.Caption = "dJobStart";
                this.columnJobProjectedEnd.Caption = "dJobProjectedEnd";
                this.columnJobActualEnd.Caption = "dJobActualEnd";
                this.columnQuote.Caption = "mQuote";
                this.columnSalutation.Caption = "sSalutation";
                this.columnCompanyName.Caption = "sCompanyName";
                this.columnNotes.Caption = "sNotes";
                this.columnCustomField1.Caption = "sCustomField1";
                this.columnCustomField2.Caption = "sCustomField2";
                this.columnCustomField3.Caption = "sCustomField3";
                this.columnCustomField4.Caption = "sCustomField4";
                this.columnCustomField5.Caption = "sCustomField5";
                this.columnEmail.Caption = "sEmail";
                this.columnPriceLevel.Caption = "kPriceLevel";
                this.columnCurrency.Caption = "kCurrency";
                this.columnFullName.AllowDBNull = false;
                this.columnFullName.Caption = "sFullName";
                this.columnCustomField6.Caption = "sCustomField6";
                this.columnCustomField7.Caption = "sCustomField7";
                this.columnCustomField8.Caption = "sCustomField8";
                this.columnCustomField9.Caption = "sCustomField9";
                this.columnCustomField10.Caption = "sCustomField10";
                this.columnCustomField11.Caption = "sCustomField11";
                this.columnCustomField12.Caption = "sCustomField12";
                this.columnCustomField13.Caption = "sCustomField13";
                this.columnCustomField14.Caption = "sCustomField14";
                this.columnCustomField15.Caption = "sCustomField15";
                this.columnBillCity.Caption = "sBillCity";
                this.columnBillState.Caption = "sBillState";
                this.columnBillPostalCode.Caption = "sBillPostalCode";
                this.columnShipCity.Caption = "sShipCity";
                this.columnShipState.Caption = "sShipState";
                this.columnShipPostalCode.Caption = "sShipPostalCode";
                this.columnSalesTax.Caption = "kSalesTax";
                this.columnCustomerLabel1.Caption = "sCustomerLabel1";
                this.columnCustomerLabel2.Caption = "sCustomerLabel2";
                this.columnCustomerLabel3.Caption = "sCustomerLabel3";
                this.columnCustomerLabel4.Caption = "sCustomerLabel4";
                this.columnCustomerLabel5.Caption = "sCustomerLabel5";
                this.columnCustomerLabel6.Caption = "sCustomerLabel6";
                this.columnCustomerLabel7.Caption = "sCustomerLabel7";
                this.columnBillCountry.Caption = "sBillCountry";
                this.columnShipCountry.Caption = "sShipCountry";
                this.columnTaxItem.Caption = "kTaxItem";
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public CustomerJobRow NewCustomerJobRow() {
                return ((CustomerJobRow)(this.NewRow()));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new CustomerJobRow(builder);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override global::System.Type GetRowType() {
                return typeof(CustomerJobRow);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.CustomerJobRowChanged != null)) {
                    this.CustomerJobRowChanged(this, new CustomerJobRowChangeEvent(((CustomerJobRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.CustomerJobRowChanging != null)) {
                    this.CustomerJobRowChanging(this, new CustomerJobRowChangeEvent(((CustomerJobRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.CustomerJobRowDeleted != null)) {
                    this.CustomerJobRowDeleted(this, new CustomerJobRowChangeEvent(((CustomerJobRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.CustomerJobRowDeleting != null)) {
                    this.CustomerJobRowDeleting(this, new CustomerJobRowChangeEvent(((CustomerJobRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void RemoveCustomerJobRow(CustomerJobRow row) {
                this.Rows.Remove(row);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                global::System.Xml.Schema.XmlSchemaComplexType type = new global::System.Xml.Schema.XmlSchemaComplexType();
                global::System.Xml.Schema.XmlSchemaSequence sequence = new global::System.Xml.Schema.XmlSchemaSequence();
                CustomerJobDataSet ds = new CustomerJobDataSet();
                global::System.Xml.Schema.XmlSchemaAny any1 = new global::System.Xml.Schema.XmlSchemaAny();
                any1.Namespace = "http://www.w3.org/2001/XMLSchema";
                any1.MinOccurs = new decimal(0);
                any1.MaxOccurs = decimal.MaxValue;
                any1.ProcessContents = global::System.Xml.Schema.XmlSchemaContentProcessing.Lax;
                sequence.Items.Add(any1);
                global::System.Xml.Schema.XmlSchemaAny any2 = new global::System.Xml.Schema.XmlSchemaAny();
                any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1";
                any2.MinOccurs = new decimal(1);
                any2.ProcessContents = global::System.Xml.Schema.XmlSchemaContentProcessing.Lax;
                sequence.Items.Add(any2);
                global::System.Xml.Schema.XmlSchemaAttribute attribute1 = new global::System.Xml.Schema.XmlSchemaAttribute();
                attribute1.Name = "namespace";
                attribute1.FixedValue = ds.Namespace;
                type.Attributes.Add(attribute1);
                global::System.Xml.Schema.XmlSchemaAttribute attribute2 = new global::System.Xml.Schema.XmlSchemaAttribute();
                attribute2.Name = "tableTypeName";
                attribute2.FixedValue = "CustomerJobDataTable";
                type.Attributes.Add(attribute2);
                type.Particle = sequence;
                global::System.Xml.Schema.XmlSchema dsSchema = ds.GetSchemaSerializable();
                if (xs.Contains(dsSchema.TargetNamespace)) {
                    global::System.IO.MemoryStream s1 = new global::System.IO.MemoryStream();
                    global::System.IO.MemoryStream s2 = new global::System.IO.MemoryStream();
                    try {
                        global::System.Xml.Schema.XmlSchema schema = null;
                        dsSchema.Write(s1);
                        for (global::System.Collections.IEnumerator schemas = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator(); schemas.MoveNext(); ) {
                            schema = ((global::System.Xml.Schema.XmlSchema)(schemas.Current));
                            s2.SetLength(0);
                            schema.Write(s2);
                            if ((s1.Length == s2.Length)) {
                                s1.Position = 0;
                                s2.Position = 0;
                                for (; ((s1.Position != s1.Length) 
                                            && (s1.ReadByte() == s2.ReadByte())); ) {
                                    ;
                                }
                                if ((s1.Position == s1.Length)) {
                                    return type;
                                }
                            }
                        }
                    }
                    finally {
                        if ((s1 != null)) {
                            s1.Close();
                        }
                        if ((s2 != null)) {
                            s2.Close();
                        }
                    }
                }
                xs.Add(dsSchema);
                return type;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class CustomerJobRow : global::System.Data.DataRow {
            
            private CustomerJobDataTable tableCustomerJob;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal CustomerJobRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableCustomerJob = ((CustomerJobDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Key {
                get {
                    try {
                        return ((int)(this[this.tableCustomerJob.KeyColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Key\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.KeyColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string UseTaxCode {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.UseTaxCodeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'UseTaxCode\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.UseTaxCodeColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int NestLevel {
                get {
                    try {
                        return ((int)(this[this.tableCustomerJob.NestLevelColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'NestLevel\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.NestLevelColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Parent {
                get {
                    try {
                        return ((int)(this[this.tableCustomerJob.ParentColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Parent\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.ParentColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string InActive {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.InActiveColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'InActive\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.InActiveColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Name {
                get {
                    return ((string)(this[this.tableCustomerJob.NameColumn]));
                }
                set {
                    this[this.tableCustomerJob.NameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string BillAddress1 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.BillAddress1Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'BillAddress1\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.BillAddress1Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string BillAddress2 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.BillAddress2Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'BillAddress2\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.BillAddress2Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string BillAddress3 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.BillAddress3Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'BillAddress3\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.BillAddress3Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string BillAddress4 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.BillAddress4Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'BillAddress4\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.BillAddress4Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string BillAddress5 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.BillAddress5Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'BillAddress5\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.BillAddress5Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ShipmentAddress1 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.ShipmentAddress1Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ShipmentAddress1\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.ShipmentAddress1Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ShipmentAddress2 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.ShipmentAddress2Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ShipmentAddress2\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.ShipmentAddress2Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ShipmentAddress3 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.ShipmentAddress3Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ShipmentAddress3\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.ShipmentAddress3Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ShipmentAddress4 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.ShipmentAddress4Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ShipmentAddress4\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.ShipmentAddress4Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ShipmentAddress5 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.ShipmentAddress5Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ShipmentAddress5\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.ShipmentAddress5Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Phone {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.PhoneColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Phone\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.PhoneColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Phone2 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.Phone2Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Phone2\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.Phone2Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string PhoneFax {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.PhoneFaxColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PhoneFax\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.PhoneFaxColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Contact {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.ContactColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Contact\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.ContactColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Contact2 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.Contact2Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Contact2\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.Contact2Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ReSaleNumber {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.ReSaleNumberColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ReSaleNumber\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.ReSaleNumberColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public uint SalesRepKey {
                get {
                    try {
                        return ((uint)(this[this.tableCustomerJob.SalesRepKeyColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'SalesRepKey\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.SalesRepKeyColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public decimal CreditLimit {
                get {
                    try {
                        return ((decimal)(this[this.tableCustomerJob.CreditLimitColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CreditLimit\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.CreditLimitColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Terms {
                get {
                    try {
                        return ((int)(this[this.tableCustomerJob.TermsColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Terms\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.TermsColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int CustomerType {
                get {
                    try {
                        return ((int)(this[this.tableCustomerJob.CustomerTypeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CustomerType\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.CustomerTypeColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public decimal Balance {
                get {
                    try {
                        return ((decimal)(this[this.tableCustomerJob.BalanceColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Balance\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.BalanceColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Account {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.AccountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Account\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.AccountColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int TaxCode {
                get {
                    try {
                        return ((int)(this[this.tableCustomerJob.TaxCodeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TaxCode\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.TaxCodeColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string FirstName {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.FirstNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'FirstName\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.FirstNameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string MiddleName {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.MiddleNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'MiddleName\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.MiddleNameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string LastName {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.LastNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'LastName\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.LastNameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string JobDescription {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.JobDescriptionColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'JobDescription\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.JobDescriptionColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int JobType {
                get {
                    try {
                        return ((int)(this[this.tableCustomerJob.JobTypeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'JobType\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.JobTypeColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string JobStatus {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.JobStatusColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'JobStatus\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.JobStatusColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime JobStart {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableCustomerJob.JobStartColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'JobStart\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.JobStartColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime JobProjectedEnd {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableCustomerJob.JobProjectedEndColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'JobProjectedEnd\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.JobProjectedEndColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime JobActualEnd {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableCustomerJob.JobActualEndColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'JobActualEnd\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.JobActualEndColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public decimal Quote {
                get {
                    try {
                        return ((decimal)(this[this.tableCustomerJob.QuoteColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Quote\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.QuoteColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Salutation {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.SalutationColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Salutation\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.SalutationColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CompanyName {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.CompanyNameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CompanyName\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.CompanyNameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Notes {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.NotesColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Notes\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.NotesColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CustomField1 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.CustomField1Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CustomField1\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.CustomField1Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CustomField2 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.CustomField2Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CustomField2\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.CustomField2Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CustomField3 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.CustomField3Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CustomField3\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.CustomField3Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CustomField4 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.CustomField4Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CustomField4\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.CustomField4Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CustomField5 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.CustomField5Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CustomField5\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.CustomField5Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Email {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.EmailColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Email\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.EmailColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int PriceLevel {
                get {
                    try {
                        return ((int)(this[this.tableCustomerJob.PriceLevelColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PriceLevel\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.PriceLevelColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Currency {
                get {
                    try {
                        return ((int)(this[this.tableCustomerJob.CurrencyColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Currency\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.CurrencyColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string FullName {
                get {
                    return ((string)(this[this.tableCustomerJob.FullNameColumn]));
                }
                set {
                    this[this.tableCustomerJob.FullNameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CustomField6 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.CustomField6Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CustomField6\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.CustomField6Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CustomField7 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.CustomField7Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CustomField7\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.CustomField7Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CustomField8 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.CustomField8Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CustomField8\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.CustomField8Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CustomField9 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.CustomField9Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CustomField9\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.CustomField9Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CustomField10 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.CustomField10Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CustomField10\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.CustomField10Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CustomField11 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.CustomField11Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CustomField11\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.CustomField11Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CustomField12 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.CustomField12Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CustomField12\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.CustomField12Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CustomField13 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.CustomField13Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CustomField13\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.CustomField13Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CustomField14 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.CustomField14Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CustomField14\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.CustomField14Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CustomField15 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.CustomField15Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CustomField15\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.CustomField15Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string BillCity {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.BillCityColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'BillCity\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.BillCityColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string BillState {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.BillStateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'BillState\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.BillStateColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string BillPostalCode {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.BillPostalCodeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'BillPostalCode\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.BillPostalCodeColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ShipCity {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.ShipCityColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ShipCity\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.ShipCityColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ShipState {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.ShipStateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ShipState\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.ShipStateColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ShipPostalCode {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.ShipPostalCodeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ShipPostalCode\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.ShipPostalCodeColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int SalesTax {
                get {
                    try {
                        return ((int)(this[this.tableCustomerJob.SalesTaxColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'SalesTax\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.SalesTaxColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CustomerLabel1 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.CustomerLabel1Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CustomerLabel1\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.CustomerLabel1Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CustomerLabel2 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.CustomerLabel2Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CustomerLabel2\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.CustomerLabel2Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.TimeSpan CustomerLabel3 {
                get {
                    try {
                        return ((global::System.TimeSpan)(this[this.tableCustomerJob.CustomerLabel3Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CustomerLabel3\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.CustomerLabel3Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CustomerLabel4 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.CustomerLabel4Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CustomerLabel4\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.CustomerLabel4Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CustomerLabel5 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.CustomerLabel5Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CustomerLabel5\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.CustomerLabel5Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CustomerLabel6 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.CustomerLabel6Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CustomerLabel6\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.CustomerLabel6Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CustomerLabel7 {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.CustomerLabel7Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CustomerLabel7\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.CustomerLabel7Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string BillCountry {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.BillCountryColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'BillCountry\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.BillCountryColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ShipCountry {
                get {
                    try {
                        return ((string)(this[this.tableCustomerJob.ShipCountryColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ShipCountry\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.ShipCountryColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int TaxItem {
                get {
                    try {
                        return ((int)(this[this.tableCustomerJob.TaxItemColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TaxItem\' in table \'CustomerJob\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableCustomerJob.TaxItemColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsKeyNull() {
                return this.IsNull(this.tableCustomerJob.KeyColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetKeyNull() {
                this[this.tableCustomerJob.KeyColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsUseTaxCodeNull() {
                return this.IsNull(this.tableCustomerJob.UseTaxCodeColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetUseTaxCodeNull() {
                this[this.tableCustomerJob.UseTaxCodeColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsNestLevelNull() {
                return this.IsNull(this.tableCustomerJob.NestLevelColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetNestLevelNull() {
                this[this.tableCustomerJob.NestLevelColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsParentNull() {
                return this.IsNull(this.tableCustomerJob.ParentColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetParentNull() {
                this[this.tableCustomerJob.ParentColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsInActiveNull() {
                return this.IsNull(this.tableCustomerJob.InActiveColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetInActiveNull() {
                this[this.tableCustomerJob.InActiveColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsBillAddress1Null() {
                return this.IsNull(this.tableCustomerJob.BillAddress1Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetBillAddress1Null() {
                this[this.tableCustomerJob.BillAddress1Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsBillAddress2Null() {
                return this.IsNull(this.tableCustomerJob.BillAddress2Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetBillAddress2Null() {
                this[this.tableCustomerJob.BillAddress2Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsBillAddress3Null() {
                return this.IsNull(this.tableCustomerJob.BillAddress3Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetBillAddress3Null() {
                this[this.tableCustomerJob.BillAddress3Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsBillAddress4Null() {
                return this.IsNull(this.tableCustomerJob.BillAddress4Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetBillAddress4Null() {
                this[this.tableCustomerJob.BillAddress4Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsBillAddress5Null() {
                return this.IsNull(this.tableCustomerJob.BillAddress5Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetBillAddress5Null() {
                this[this.tableCustomerJob.BillAddress5Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsShipmentAddress1Null() {
                return this.IsNull(this.tableCustomerJob.ShipmentAddress1Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetShipmentAddress1Null() {
                this[this.tableCustomerJob.ShipmentAddress1Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsShipmentAddress2Null() {
                return this.IsNull(this.tableCustomerJob.ShipmentAddress2Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetShipmentAddress2Null() {
                this[this.tableCustomerJob.ShipmentAddress2Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsShipmentAddress3Null() {
                return this.IsNull(this.tableCustomerJob.ShipmentAddress3Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetShipmentAddress3Null() {
                this[this.tableCustomerJob.ShipmentAddress3Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsShipmentAddress4Null() {
                return this.IsNull(this.tableCustomerJob.ShipmentAddress4Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetShipmentAddress4Null() {
                this[this.tableCustomerJob.ShipmentAddress4Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsShipmentAddress5Null() {
                return this.IsNull(this.tableCustomerJob.ShipmentAddress5Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetShipmentAddress5Null() {
                this[this.tableCustomerJob.ShipmentAddress5Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPhoneNull() {
                return this.IsNull(this.tableCustomerJob.PhoneColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPhoneNull() {
                this[this.tableCustomerJob.PhoneColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPhone2Null() {
                return this.IsNull(this.tableCustomerJob.Phone2Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPhone2Null() {
                this[this.tableCustomerJob.Phone2Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPhoneFaxNull() {
                return this.IsNull(this.tableCustomerJob.PhoneFaxColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPhoneFaxNull() {
                this[this.tableCustomerJob.PhoneFaxColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsContactNull() {
                return this.IsNull(this.tableCustomerJob.ContactColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetContactNull() {
                this[this.tableCustomerJob.ContactColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsContact2Null() {
                return this.IsNull(this.tableCustomerJob.Contact2Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetContact2Null() {
                this[this.tableCustomerJob.Contact2Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsReSaleNumberNull() {
                return this.IsNull(this.tableCustomerJob.ReSaleNumberColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetReSaleNumberNull() {
                this[this.tableCustomerJob.ReSaleNumberColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsSalesRepKeyNull() {
                return this.IsNull(this.tableCustomerJob.SalesRepKeyColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetSalesRepKeyNull() {
                this[this.tableCustomerJob.SalesRepKeyColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCreditLimitNull() {
                return this.IsNull(this.tableCustomerJob.CreditLimitColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCreditLimitNull() {
                this[this.tableCustomerJob.CreditLimitColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsTermsNull() {
                return this.IsNull(this.tableCustomerJob.TermsColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetTermsNull() {
                this[this.tableCustomerJob.TermsColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomerTypeNull() {
                return this.IsNull(this.tableCustomerJob.CustomerTypeColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomerTypeNull() {
                this[this.tableCustomerJob.CustomerTypeColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsBalanceNull() {
                return this.IsNull(this.tableCustomerJob.BalanceColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetBalanceNull() {
                this[this.tableCustomerJob.BalanceColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAccountNull() {
                return this.IsNull(this.tableCustomerJob.AccountColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAccountNull() {
                this[this.tableCustomerJob.AccountColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsTaxCodeNull() {
                return this.IsNull(this.tableCustomerJob.TaxCodeColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetTaxCodeNull() {
                this[this.tableCustomerJob.TaxCodeColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsFirstNameNull() {
                return this.IsNull(this.tableCustomerJob.FirstNameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetFirstNameNull() {
                this[this.tableCustomerJob.FirstNameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsMiddleNameNull() {
                return this.IsNull(this.tableCustomerJob.MiddleNameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetMiddleNameNull() {
                this[this.tableCustomerJob.MiddleNameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsLastNameNull() {
                return this.IsNull(this.tableCustomerJob.LastNameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetLastNameNull() {
                this[this.tableCustomerJob.LastNameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsJobDescriptionNull() {
                return this.IsNull(this.tableCustomerJob.JobDescriptionColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetJobDescriptionNull() {
                this[this.tableCustomerJob.JobDescriptionColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsJobTypeNull() {
                return this.IsNull(this.tableCustomerJob.JobTypeColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetJobTypeNull() {
                this[this.tableCustomerJob.JobTypeColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsJobStatusNull() {
                return this.IsNull(this.tableCustomerJob.JobStatusColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetJobStatusNull() {
                this[this.tableCustomerJob.JobStatusColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsJobStartNull() {
                return this.IsNull(this.tableCustomerJob.JobStartColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetJobStartNull() {
                this[this.tableCustomerJob.JobStartColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsJobProjectedEndNull() {
                return this.IsNull(this.tableCustomerJob.JobProjectedEndColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetJobProjectedEndNull() {
                this[this.tableCustomerJob.JobProjectedEndColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsJobActualEndNull() {
                return this.IsNull(this.tableCustomerJob.JobActualEndColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetJobActualEndNull() {
                this[this.tableCustomerJob.JobActualEndColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsQuoteNull() {
                return this.IsNull(this.tableCustomerJob.QuoteColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetQuoteNull() {
                this[this.tableCustomerJob.QuoteColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsSalutationNull() {
                return this.IsNull(this.tableCustomerJob.SalutationColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetSalutationNull() {
                this[this.tableCustomerJob.SalutationColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCompanyNameNull() {
                return this.IsNull(this.tableCustomerJob.CompanyNameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCompanyNameNull() {
                this[this.tableCustomerJob.CompanyNameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsNotesNull() {
                return this.IsNull(this.tableCustomerJob.NotesColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetNotesNull() {
                this[this.tableCustomerJob.NotesColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomField1Null() {
                return this.IsNull(this.tableCustomerJob.CustomField1Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomField1Null() {
                this[this.tableCustomerJob.CustomField1Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomField2Null() {
                return this.IsNull(this.tableCustomerJob.CustomField2Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomField2Null() {
                this[this.tableCustomerJob.CustomField2Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomField3Null() {
                return this.IsNull(this.tableCustomerJob.CustomField3Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomField3Null() {
                this[this.tableCustomerJob.CustomField3Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomField4Null() {
                return this.IsNull(this.tableCustomerJob.CustomField4Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomField4Null() {
                this[this.tableCustomerJob.CustomField4Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomField5Null() {
                return this.IsNull(this.tableCustomerJob.CustomField5Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomField5Null() {
                this[this.tableCustomerJob.CustomField5Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsEmailNull() {
                return this.IsNull(this.tableCustomerJob.EmailColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetEmailNull() {
                this[this.tableCustomerJob.EmailColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPriceLevelNull() {
                return this.IsNull(this.tableCustomerJob.PriceLevelColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPriceLevelNull() {
                this[this.tableCustomerJob.PriceLevelColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCurrencyNull() {
                return this.IsNull(this.tableCustomerJob.CurrencyColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCurrencyNull() {
                this[this.tableCustomerJob.CurrencyColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomField6Null() {
                return this.IsNull(this.tableCustomerJob.CustomField6Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomField6Null() {
                this[this.tableCustomerJob.CustomField6Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomField7Null() {
                return this.IsNull(this.tableCustomerJob.CustomField7Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomField7Null() {
                this[this.tableCustomerJob.CustomField7Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomField8Null() {
                return this.IsNull(this.tableCustomerJob.CustomField8Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomField8Null() {
                this[this.tableCustomerJob.CustomField8Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomField9Null() {
                return this.IsNull(this.tableCustomerJob.CustomField9Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomField9Null() {
                this[this.tableCustomerJob.CustomField9Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomField10Null() {
                return this.IsNull(this.tableCustomerJob.CustomField10Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomField10Null() {
                this[this.tableCustomerJob.CustomField10Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomField11Null() {
                return this.IsNull(this.tableCustomerJob.CustomField11Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomField11Null() {
                this[this.tableCustomerJob.CustomField11Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomField12Null() {
                return this.IsNull(this.tableCustomerJob.CustomField12Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomField12Null() {
                this[this.tableCustomerJob.CustomField12Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomField13Null() {
                return this.IsNull(this.tableCustomerJob.CustomField13Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomField13Null() {
                this[this.tableCustomerJob.CustomField13Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomField14Null() {
                return this.IsNull(this.tableCustomerJob.CustomField14Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomField14Null() {
                this[this.tableCustomerJob.CustomField14Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomField15Null() {
                return this.IsNull(this.tableCustomerJob.CustomField15Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomField15Null() {
                this[this.tableCustomerJob.CustomField15Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsBillCityNull() {
                return this.IsNull(this.tableCustomerJob.BillCityColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetBillCityNull() {
                this[this.tableCustomerJob.BillCityColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsBillStateNull() {
                return this.IsNull(this.tableCustomerJob.BillStateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetBillStateNull() {
                this[this.tableCustomerJob.BillStateColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsBillPostalCodeNull() {
                return this.IsNull(this.tableCustomerJob.BillPostalCodeColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetBillPostalCodeNull() {
                this[this.tableCustomerJob.BillPostalCodeColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsShipCityNull() {
                return this.IsNull(this.tableCustomerJob.ShipCityColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetShipCityNull() {
                this[this.tableCustomerJob.ShipCityColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsShipStateNull() {
                return this.IsNull(this.tableCustomerJob.ShipStateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetShipStateNull() {
                this[this.tableCustomerJob.ShipStateColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsShipPostalCodeNull() {
                return this.IsNull(this.tableCustomerJob.ShipPostalCodeColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetShipPostalCodeNull() {
                this[this.tableCustomerJob.ShipPostalCodeColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsSalesTaxNull() {
                return this.IsNull(this.tableCustomerJob.SalesTaxColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetSalesTaxNull() {
                this[this.tableCustomerJob.SalesTaxColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomerLabel1Null() {
                return this.IsNull(this.tableCustomerJob.CustomerLabel1Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomerLabel1Null() {
                this[this.tableCustomerJob.CustomerLabel1Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomerLabel2Null() {
                return this.IsNull(this.tableCustomerJob.CustomerLabel2Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomerLabel2Null() {
                this[this.tableCustomerJob.CustomerLabel2Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomerLabel3Null() {
                return this.IsNull(this.tableCustomerJob.CustomerLabel3Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomerLabel3Null() {
                this[this.tableCustomerJob.CustomerLabel3Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomerLabel4Null() {
                return this.IsNull(this.tableCustomerJob.CustomerLabel4Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomerLabel4Null() {
                this[this.tableCustomerJob.CustomerLabel4Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomerLabel5Null() {
                return this.IsNull(this.tableCustomerJob.CustomerLabel5Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomerLabel5Null() {
                this[this.tableCustomerJob.CustomerLabel5Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomerLabel6Null() {
                return this.IsNull(this.tableCustomerJob.CustomerLabel6Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomerLabel6Null() {
                this[this.tableCustomerJob.CustomerLabel6Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomerLabel7Null() {
                return this.IsNull(this.tableCustomerJob.CustomerLabel7Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomerLabel7Null() {
                this[this.tableCustomerJob.CustomerLabel7Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsBillCountryNull() {
                return this.IsNull(this.tableCustomerJob.BillCountryColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetBillCountryNull() {
                this[this.tableCustomerJob.BillCountryColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsShipCountryNull() {
                return this.IsNull(this.tableCustomerJob.ShipCountryColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetShipCountryNull() {
                this[this.tableCustomerJob.ShipCountryColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsTaxItemNull() {
                return this.IsNull(this.tableCustomerJob.TaxItemColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetTaxItemNull() {
                this[this.tableCustomerJob.TaxItemColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Row event argument class
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class CustomerJobRowChangeEvent : global::System.EventArgs {
            
            private CustomerJobRow eventRow;

            private global::System.Data.DataRowAction eventAction;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public CustomerJobRowChangeEvent(CustomerJobRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public CustomerJobRow Row {
                get {
                    return this.eventRow;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataRowAction Action {
                get {
                    return this.eventAction;
                }
            }
        }
        
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public delegate void CustomerJobRowChangeEventHandler(object sender, CustomerJobRowChangeEvent e);
    }
}

#pragma warning restore 1591
