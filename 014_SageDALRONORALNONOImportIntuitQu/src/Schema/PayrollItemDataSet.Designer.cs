namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema {
    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    [global::System.ComponentModel.ToolboxItem(true)]
    [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema")]
    [global::System.Xml.Serialization.XmlRootAttribute("PayrollItemDataSet")]
    [global::System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
    public class PayrollItemDataSet : global::System.Data.DataSet {
        private PayrollItemDataTable tablePayrollItem;

        private global::System.Data.SchemaSerializationMode _schemaSerializationMode = global::System.Data.SchemaSerializationMode.IncludeSchema;

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public PayrollItemDataSet() {
            this.BeginInit();
            this.InitClass();
            global::System.ComponentModel.CollectionChangeEventHandler schemaChangedHandler1 = new global::System.ComponentModel.CollectionChangeEventHandler(this.SchemaChanged);
            this.Tables.CollectionChanged += schemaChangedHandler1;
            this.Relations.CollectionChanged += schemaChangedHandler1;
            this.EndInit();
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        protected PayrollItemDataSet(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : 
                base(info, context, false) {
            global::System.ComponentModel.CollectionChangeEventHandler schemaChangedHandler1;
            if ((this.IsBinarySerialized(info, context) == true)) {
                this.InitVars(false);
                schemaChangedHandler1 = new global::System.ComponentModel.CollectionChangeEventHandler(this.SchemaChanged);
                this.Tables.CollectionChanged += schemaChangedHandler1;
                this.Relations.CollectionChanged += schemaChangedHandler1;
                return;
            }
            string strSchema = ((string)(info.GetValue("XmlSchema", typeof(string))));
            if ((this.DetermineSchemaSerializationMode(info, context) == global::System.Data.SchemaSerializationMode.IncludeSchema)) {
                global::System.Data.DataSet ds = new global::System.Data.DataSet();
                ds.ReadXmlSchema(new global::System.Xml.XmlTextReader(new global::System.IO.StringReader(strSchema)));
                if ((ds.Tables["PayrollItem"] != null)) {
                    this.Tables.Add(new PayrollItemDataTable(ds.Tables["PayrollItem"]));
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
            schemaChangedHandler1 = new global::System.ComponentModel.CollectionChangeEventHandler(this.SchemaChanged);
            this.Tables.CollectionChanged += schemaChangedHandler1;
            this.Relations.CollectionChanged += schemaChangedHandler1;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public PayrollItemDataTable PayrollItem {
            get {
                return this.tablePayrollItem;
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
            PayrollItemDataSet cln = ((PayrollItemDataSet)(base.Clone()));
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
                if ((ds.Tables["PayrollItem"] != null)) {
                    this.Tables.Add(new PayrollItemDataTable(ds.Tables["PayrollItem"]));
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
            this.tablePayrollItem = ((PayrollItemDataTable)(base.Tables["PayrollItem"]));
            if ((initTable == true)) {
                if ((this.tablePayrollItem != null)) {
                    this.tablePayrollItem.InitVars();
                }
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void InitClass() {
            this.DataSetName = "PayrollItemDataSet";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/PayrollItem.xsd";
            this.EnforceConstraints = true;
            this.SchemaSerializationMode = global::System.Data.SchemaSerializationMode.IncludeSchema;
            this.tablePayrollItem = new PayrollItemDataTable();
            this.Tables.Add(this.tablePayrollItem);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private bool ShouldSerializePayrollItem() {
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
            PayrollItemDataSet ds = new PayrollItemDataSet();
            global::System.Xml.Schema.XmlSchemaComplexType type = new global::System.Xml.Schema.XmlSchemaComplexType();
            global::System.Xml.Schema.XmlSchemaSequence sequence = new global::System.Xml.Schema.XmlSchemaSequence();
            xs.Add(ds.GetSchemaSerializable());
            global::System.Xml.Schema.XmlSchemaAny any = new global::System.Xml.Schema.XmlSchemaAny();
            any.Namespace = ds.Namespace;
            sequence.Items.Add(any);
            type.Particle = sequence;
            return type;
        }
        
        [global::System.Serializable()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public class PayrollItemDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            
            private global::System.Data.DataColumn columnKey;
            
            private global::System.Data.DataColumn columnName;
            
            private global::System.Data.DataColumn columnTaxNumber;
            
            private global::System.Data.DataColumn columnPayrollItemType;
            
            private global::System.Data.DataColumn columnDefaultAmount;
            
            private global::System.Data.DataColumn columnLimit;
            
            private global::System.Data.DataColumn columnAccountExpense;
            
            private global::System.Data.DataColumn columnAccountLiability;
            
            private global::System.Data.DataColumn columnState;
            
            private global::System.Data.DataColumn columnLocality;
            
            private global::System.Data.DataColumn columnVendor;
            
            private global::System.Data.DataColumn columnW2Tracking;
            
            private global::System.Data.DataColumn columnAdjustGross;
            
            private global::System.Data.DataColumn columnPriorToFederalWH;
            
            private global::System.Data.DataColumn columnPriorToStateWH;
            
            private global::System.Data.DataColumn columnPriorToLocalWH;
            
            private global::System.Data.DataColumn columnPriorToFUTA;
            
            private global::System.Data.DataColumn columnPriorToMedicareE;
            
            private global::System.Data.DataColumn columnPriorToMedicareC;
            
            private global::System.Data.DataColumn columnPriorToSocialSecurityE;
            
            private global::System.Data.DataColumn columnPriorToSocialSecurityC;
            
            private global::System.Data.DataColumn columnPriorToStateDisablity;
            
            private global::System.Data.DataColumn columnPriorToSUTA;
            
            private global::System.Data.DataColumn columnBasedOnQuantity;
            
            private global::System.Data.DataColumn columnFUTACredit;
            
            private global::System.Data.DataColumn columnSpecialItem;
            
            private global::System.Data.DataColumn columnIsEmplRec;
            
            private global::System.Data.DataColumn columnIsStateRec;
            
            private global::System.Data.DataColumn columnEmployeePaid;
            
            private global::System.Data.DataColumn columnLocalTax;
            
            private global::System.Data.DataColumn columnInactive;
            
            private global::System.Data.DataColumn columnAllocCost;
            
            private global::System.Data.DataColumn columnFederalTax;
            
            private global::System.Data.DataColumn columnQuebecTax;
            
            private global::System.Data.DataColumn columnEI;

            private global::System.Data.DataColumn columnCppQpp;

            private global::System.Data.DataColumn columnInsHour;

            private global::System.Data.DataColumn columnEht;

            private global::System.Data.DataColumn columnQhsf;

            private global::System.Data.DataColumn columnVac;

            private global::System.Data.DataColumn columnQpip;
            
            private global::System.Data.DataColumn columnToBeImport;

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public PayrollItemDataTable() {
                this.TableName = "PayrollItem";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal PayrollItemDataTable(global::System.Data.DataTable table) {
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
            protected PayrollItemDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : 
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
            public global::System.Data.DataColumn NameColumn {
                get {
                    return this.columnName;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn TaxNumberColumn {
                get {
                    return this.columnTaxNumber;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn PayrollItemTypeColumn {
                get {
                    return this.columnPayrollItemType;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn DefaultAmountColumn {
                get {
                    return this.columnDefaultAmount;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn LimitColumn {
                get {
                    return this.columnLimit;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn AccountExpenseColumn {
                get {
                    return this.columnAccountExpense;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn AccountLiabilityColumn {
                get {
                    return this.columnAccountLiability;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn StateColumn {
                get {
                    return this.columnState;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn LocalityColumn {
                get {
                    return this.columnLocality;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn VendorColumn {
                get {
                    return this.columnVendor;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn W2TrackingColumn {
                get {
                    return this.columnW2Tracking;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn AdjustGrossColumn {
                get {
                    return this.columnAdjustGross;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn PriorToFederalWHColumn {
                get {
                    return this.columnPriorToFederalWH;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn PriorToStateWHColumn {
                get {
                    return this.columnPriorToStateWH;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn PriorToLocalWHColumn {
                get {
                    return this.columnPriorToLocalWH;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn PriorToFUTAColumn {
                get {
                    return this.columnPriorToFUTA;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn PriorToMedicareEColumn {
                get {
                    return this.columnPriorToMedicareE;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn PriorToMedicareCColumn {
                get {
                    return this.columnPriorToMedicareC;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn PriorToSocialSecurityEColumn {
                get {
                    return this.columnPriorToSocialSecurityE;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn PriorToSocialSecurityCColumn {
                get {
                    return this.columnPriorToSocialSecurityC;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn PriorToStateDisablityColumn {
                get {
                    return this.columnPriorToStateDisablity;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn PriorToSUTAColumn {
                get {
                    return this.columnPriorToSUTA;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn BasedOnQuantityColumn {
                get {
                    return this.columnBasedOnQuantity;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn FUTACreditColumn {
                get {
                    return this.columnFUTACredit;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn SpecialItemColumn {
                get {
                    return this.columnSpecialItem;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn IsEmplRecColumn {
                get {
                    return this.columnIsEmplRec;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn IsStateRecColumn {
                get {
                    return this.columnIsStateRec;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn EmployeePaidColumn {
                get {
                    return this.columnEmployeePaid;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn LocalTaxColumn {
                get {
                    return this.columnLocalTax;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn InactiveColumn {
                get {
                    return this.columnInactive;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn AllocCostColumn {
                get {
                    return this.columnAllocCost;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn FederalTaxColumn {
                get {
                    return this.columnFederalTax;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn QuebecTaxColumn {
                get {
                    return this.columnQuebecTax;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn EIColumn {
                get {
                    return this.columnEI;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CppQppColumn {
                get {
                    return this.columnCppQpp;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn InsHourColumn {
                get {
                    return this.columnInsHour;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn EhtColumn {
                get {
                    return this.columnEht;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn QhsfColumn {
                get {
                    return this.columnQhsf;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn VacColumn {
                get {
                    return this.columnVac;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn QpipColumn {
                get {
                    return this.columnQpip;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn ToBeImportColumn {
                get {
                    return this.columnToBeImport;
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
            public PayrollItemRow this[int index] {
                get {
                    return ((PayrollItemRow)(this.Rows[index]));
                }
            }
            
            public event PayrollItemRowChangeEventHandler PayrollItemRowChanging;
            
            public event PayrollItemRowChangeEventHandler PayrollItemRowChanged;
            
            public event PayrollItemRowChangeEventHandler PayrollItemRowDeleting;
            
            public event PayrollItemRowChangeEventHandler PayrollItemRowDeleted;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void AddPayrollItemRow(PayrollItemRow row) {
                this.Rows.Add(row);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public PayrollItemRow AddPayrollItemRow(int Key, string Name, string TaxNumber, string PayrollItemType, string DefaultAmount, decimal Limit, int AccountExpense, int AccountLiability, string State, string Locality, int Vendor, string W2Tracking, string AdjustGross, string PriorToFederalWH, string PriorToStateWH, string PriorToLocalWH, string PriorToFUTA, string PriorToMedicareE, string PriorToMedicareC, string PriorToSocialSecurityE, string PriorToSocialSecurityC, string PriorToStateDisablity, string PriorToSUTA, string BasedOnQuantity, string FUTACredit, string SpecialItem, string IsEmplRec, string IsStateRec, string EmployeePaid, string LocalTax, string Inactive, string AllocCost, bool FederalTax, bool QuebecTax, bool EI, bool CppQpp, bool InsHour, bool Eht, bool Qhsf, bool Vac, bool Qpip, bool ToBeImport) {
                PayrollItemRow rowPayrollItemRow = ((PayrollItemRow)(this.NewRow()));
                rowPayrollItemRow.ItemArray = new object[] {
                        Key,
                        Name,
                        TaxNumber,
                        PayrollItemType,
                        DefaultAmount,
                        Limit,
                        AccountExpense,
                        AccountLiability,
                        State,
                        Locality,
                        Vendor,
                        W2Tracking,
                        AdjustGross,
                        PriorToFederalWH,
                        PriorToStateWH,
                        PriorToLocalWH,
                        PriorToFUTA,
                        PriorToMedicareE,
                        PriorToMedicareC,
                        PriorToSocialSecurityE,
                        PriorToSocialSecurityC,
                        PriorToStateDisablity,
                        PriorToSUTA,
                        BasedOnQuantity,
                        FUTACredit,
                        SpecialItem,
                        IsEmplRec,
                        IsStateRec,
                        EmployeePaid,
                        LocalTax,
                        Inactive,
                        AllocCost,
                        FederalTax,
                        QuebecTax,
                        EI,
                        CppQpp,
                        InsHour,
                        Eht,
                        Qhsf,
                        Vac,
                        Qpip,
                        ToBeImport};
                this.Rows.Add(rowPayrollItemRow);
                return rowPayrollItemRow;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public virtual global::System.Collections.IEnumerator GetEnumerator() {
                return this.Rows.GetEnumerator();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public override global::System.Data.DataTable Clone() {
                PayrollItemDataTable cln = ((PayrollItemDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override global::System.Data.DataTable CreateInstance() {
                return new PayrollItemDataTable();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal void InitVars() {
                this.columnKey = base.Columns["Key"];
                this.columnName = base.Columns["Name"];
                this.columnTaxNumber = base.Columns["TaxNumber"];
                this.columnPayrollItemType = base.Columns["PayrollItemType"];
                this.columnDefaultAmount = base.Columns["DefaultAmount"];
                this.columnLimit = base.Columns["Limit"];
                this.columnAccountExpense = base.Columns["AccountExpense"];
                this.columnAccountLiability = base.Columns["AccountLiability"];
                this.columnState = base.Columns["State"];
                this.columnLocality = base.Columns["Locality"];
                this.columnVendor = base.Columns["Vendor"];
                this.columnW2Tracking = base.Columns["W2Tracking"];
                this.columnAdjustGross = base.Columns["AdjustGross"];
                this.columnPriorToFederalWH = base.Columns["PriorToFederalWH"];
                this.columnPriorToStateWH = base.Columns["PriorToStateWH"];
                this.columnPriorToLocalWH = base.Columns["PriorToLocalWH"];
                this.columnPriorToFUTA = base.Columns["PriorToFUTA"];
                this.columnPriorToMedicareE = base.Columns["PriorToMedicareE"];
                this.columnPriorToMedicareC = base.Columns["PriorToMedicareC"];
                this.columnPriorToSocialSecurityE = base.Columns["PriorToSocialSecurityE"];
                this.columnPriorToSocialSecurityC = base.Columns["PriorToSocialSecurityC"];
                this.columnPriorToStateDisablity = base.Columns["PriorToStateDisablity"];
                this.columnPriorToSUTA = base.Columns["PriorToSUTA"];
                this.columnBasedOnQuantity = base.Columns["BasedOnQuantity"];
                this.columnFUTACredit = base.Columns["FUTACredit"];
                this.columnSpecialItem = base.Columns["SpecialItem"];
                this.columnIsEmplRec = base.Columns["IsEmplRec"];
                this.columnIsStateRec = base.Columns["IsStateRec"];
                this.columnEmployeePaid = base.Columns["EmployeePaid"];
                this.columnLocalTax = base.Columns["LocalTax"];
                this.columnInactive = base.Columns["Inactive"];
                this.columnAllocCost = base.Columns["AllocCost"];
                this.columnFederalTax = base.Columns["FederalTax"];
                this.columnQuebecTax = base.Columns["QuebecTax"];
                this.columnEI = base.Columns["EI"];
                this.columnCppQpp = base.Columns["CppQpp"];
                this.columnInsHour = base.Columns["InsHour"];
                this.columnEht = base.Columns["Eht"];
                this.columnQhsf = base.Columns["Qhsf"];
                this.columnVac = base.Columns["Vac"];
                this.columnQpip = base.Columns["Qpip"];
                this.columnToBeImport = base.Columns["ToBeImport"];
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            private void InitClass() {
                this.columnKey = new global::System.Data.DataColumn("Key", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnKey);
                this.columnName = new global::System.Data.DataColumn("Name", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnName);
                this.columnTaxNumber = new global::System.Data.DataColumn("TaxNumber", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTaxNumber);
                this.columnPayrollItemType = new global::System.Data.DataColumn("PayrollItemType", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPayrollItemType);
                this.columnDefaultAmount = new global::System.Data.DataColumn("DefaultAmount", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDefaultAmount);
                this.columnLimit = new global::System.Data.DataColumn("Limit", typeof(decimal), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLimit);
                this.columnAccountExpense = new global::System.Data.DataColumn("AccountExpense", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAccountExpense);
                this.columnAccountLiability = new global::System.Data.DataColumn("AccountLiability", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAccountLiability);
                this.columnState = new global::System.Data.DataColumn("State", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnState);
                this.columnLocality = new global::System.Data.DataColumn("Locality", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLocality);
                this.columnVendor = new global::System.Data.DataColumn("Vendor", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnVendor);
                this.columnW2Tracking = new global::System.Data.DataColumn("W2Tracking", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnW2Tracking);
                this.columnAdjustGross = new global::System.Data.DataColumn("AdjustGross", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAdjustGross);
                this.columnPriorToFederalWH = new global::System.Data.DataColumn("PriorToFederalWH", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPriorToFederalWH);
                this.columnPriorToStateWH = new global::System.Data.DataColumn("PriorToStateWH", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPriorToStateWH);
                this.columnPriorToLocalWH = new global::System.Data.DataColumn("PriorToLocalWH", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPriorToLocalWH);
                this.columnPriorToFUTA = new global::System.Data.DataColumn("PriorToFUTA", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPriorToFUTA);
                this.columnPriorToMedicareE = new global::System.Data.DataColumn("PriorToMedicareE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPriorToMedicareE);
                this.columnPriorToMedicareC = new global::System.Data.DataColumn("PriorToMedicareC", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPriorToMedicareC);
                this.columnPriorToSocialSecurityE = new global::System.Data.DataColumn("PriorToSocialSecurityE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPriorToSocialSecurityE);
                this.columnPriorToSocialSecurityC = new global::System.Data.DataColumn("PriorToSocialSecurityC", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPriorToSocialSecurityC);
                this.columnPriorToStateDisablity = new global::System.Data.DataColumn("PriorToStateDisablity", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPriorToStateDisablity);
                this.columnPriorToSUTA = new global::System.Data.DataColumn("PriorToSUTA", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPriorToSUTA);
                this.columnBasedOnQuantity = new global::System.Data.DataColumn("BasedOnQuantity", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnBasedOnQuantity);
                this.columnFUTACredit = new global::System.Data.DataColumn("FUTACredit", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFUTACredit);
                this.columnSpecialItem = new global::System.Data.DataColumn("SpecialItem", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSpecialItem);
                this.columnIsEmplRec = new global::System.Data.DataColumn("IsEmplRec", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnIsEmplRec);
                this.columnIsStateRec = new global::System.Data.DataColumn("IsStateRec", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnIsStateRec);
                this.columnEmployeePaid = new global::System.Data.DataColumn("EmployeePaid", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEmployeePaid);
                this.columnLocalTax = new global::System.Data.DataColumn("LocalTax", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLocalTax);
                this.columnInactive = new global::System.Data.DataColumn("Inactive", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnInactive);
                this.columnAllocCost = new global::System.Data.DataColumn("AllocCost", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAllocCost);
                this.columnFederalTax = new global::System.Data.DataColumn("FederalTax", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFederalTax);
                this.columnQuebecTax = new global::System.Data.DataColumn("QuebecTax", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnQuebecTax);
                this.columnEI = new global::System.Data.DataColumn("EI", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEI);
                this.columnCppQpp = new global::System.Data.DataColumn("CppQpp", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCppQpp);
                this.columnInsHour = new global::System.Data.DataColumn("InsHour", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnInsHour);
                this.columnEht = new global::System.Data.DataColumn("Eht", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEht);
                this.columnQhsf = new global::System.Data.DataColumn("Qhsf", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnQhsf);
                this.columnVac = new global::System.Data.DataColumn("Vac", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnVac);
                this.columnQpip = new global::System.Data.DataColumn("Qpip", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnQpip);
                this.columnToBeImport = new global::System.Data.DataColumn("ToBeImport", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnToBeImport);
                this.columnKey.Caption = "nKey";
                this.columnName.Caption = "sName";
                this.columnTaxNumber.Caption = "sTaxNum";
                this.columnPayrollItemType.Caption = "sPayItemType";
                this.columnDefaultAmount.Caption = "rDefaultAmt";
                this.columnLimit.Caption = "mLimit";
                this.columnAccountExpense.Caption = "kAcctExp";
                this.columnAccountLiability.Caption = "kAcctLiab";
                this.columnState.Caption = "sState";
                this.columnLocality.Caption = "sLocality";
                this.columnVendor.Caption = "kVendor";
                this.columnW2Tracking.Caption = "sW2Tracking";
                this.columnAdjustGross.Caption = "bAdjustGross";
                this.columnPriorToFederalWH.Caption = "bPriorToFedWH";
                this.columnPriorToStateWH.Caption = "bPriorToStaWH";
                this.columnPriorToLocalWH.Caption = "bPriorToLocWH";
                this.columnPriorToFUTA.Caption = "bPriorToFUTA";
                this.columnPriorToMedicareE.Caption = "bPriorToMCareE";
                this.columnPriorToMedicareC.Caption = "bPriorToMCareC";
                this.columnPriorToSocialSecurityE.Caption = "bPriorToSSecE";
                this.columnPriorToSocialSecurityC.Caption = "bPriorToSSecC";
                this.columnPriorToStateDisablity.Caption = "bPriorToStaDI";
                this.columnPriorToSUTA.Caption = "bPriorToSUTA";
                this.columnBasedOnQuantity.Caption = "bBasedOnQuan";
                this.columnFUTACredit.Caption = "bFUTACredit";
                this.columnSpecialItem.Caption = "sSpecItem";
                this.columnIsEmplRec.Caption = "bIsEmplRec";
                this.columnIsStateRec.Caption = "bIsStateRec";
                this.columnEmployeePaid.Caption = "bEmpPaid";
                this.columnLocalTax.Caption = "bLocalTax";
                this.columnInactive.Caption = "bInactive";
                this.columnAllocCost.Caption = "bAllocCost";
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public PayrollItemRow NewPayrollItemRow() {
                return ((PayrollItemRow)(this.NewRow()));
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new PayrollItemRow(builder);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override global::System.Type GetRowType() {
                return typeof(PayrollItemRow);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.PayrollItemRowChanged != null)) {
                    this.PayrollItemRowChanged(this, new PayrollItemRowChangeEvent(((PayrollItemRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.PayrollItemRowChanging != null)) {
                    this.PayrollItemRowChanging(this, new PayrollItemRowChangeEvent(((PayrollItemRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.PayrollItemRowDeleted != null)) {
                    this.PayrollItemRowDeleted(this, new PayrollItemRowChangeEvent(((PayrollItemRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.PayrollItemRowDeleting != null)) {
                    this.PayrollItemRowDeleting(this, new PayrollItemRowChangeEvent(((PayrollItemRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void RemovePayrollItemRow(PayrollItemRow row) {
                this.Rows.Remove(row);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                global::System.Xml.Schema.XmlSchemaComplexType type = new global::System.Xml.Schema.XmlSchemaComplexType();
                global::System.Xml.Schema.XmlSchemaSequence sequence = new global::System.Xml.Schema.XmlSchemaSequence();
                PayrollItemDataSet ds = new PayrollItemDataSet();
                xs.Add(ds.GetSchemaSerializable());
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
                attribute2.FixedValue = "PayrollItemDataTable";
                type.Attributes.Add(attribute2);
                type.Particle = sequence;
                return type;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class PayrollItemRow : global::System.Data.DataRow {
            
            private PayrollItemDataTable tablePayrollItem;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal PayrollItemRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tablePayrollItem = ((PayrollItemDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Key {
                get {
                    try {
                        return ((int)(this[this.tablePayrollItem.KeyColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Key\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.KeyColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Name {
                get {
                    try {
                        return ((string)(this[this.tablePayrollItem.NameColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Name\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.NameColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string TaxNumber {
                get {
                    try {
                        return ((string)(this[this.tablePayrollItem.TaxNumberColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TaxNumber\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.TaxNumberColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string PayrollItemType {
                get {
                    try {
                        return ((string)(this[this.tablePayrollItem.PayrollItemTypeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PayrollItemType\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.PayrollItemTypeColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string DefaultAmount {
                get {
                    try {
                        return ((string)(this[this.tablePayrollItem.DefaultAmountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'DefaultAmount\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.DefaultAmountColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public decimal Limit {
                get {
                    try {
                        return ((decimal)(this[this.tablePayrollItem.LimitColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Limit\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.LimitColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int AccountExpense {
                get {
                    try {
                        return ((int)(this[this.tablePayrollItem.AccountExpenseColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'AccountExpense\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.AccountExpenseColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int AccountLiability {
                get {
                    try {
                        return ((int)(this[this.tablePayrollItem.AccountLiabilityColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'AccountLiability\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.AccountLiabilityColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string State {
                get {
                    try {
                        return ((string)(this[this.tablePayrollItem.StateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'State\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.StateColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Locality {
                get {
                    try {
                        return ((string)(this[this.tablePayrollItem.LocalityColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Locality\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.LocalityColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Vendor {
                get {
                    try {
                        return ((int)(this[this.tablePayrollItem.VendorColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Vendor\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.VendorColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string W2Tracking {
                get {
                    try {
                        return ((string)(this[this.tablePayrollItem.W2TrackingColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'W2Tracking\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.W2TrackingColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string AdjustGross {
                get {
                    try {
                        return ((string)(this[this.tablePayrollItem.AdjustGrossColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'AdjustGross\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.AdjustGrossColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string PriorToFederalWH {
                get {
                    try {
                        return ((string)(this[this.tablePayrollItem.PriorToFederalWHColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PriorToFederalWH\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.PriorToFederalWHColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string PriorToStateWH {
                get {
                    try {
                        return ((string)(this[this.tablePayrollItem.PriorToStateWHColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PriorToStateWH\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.PriorToStateWHColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string PriorToLocalWH {
                get {
                    try {
                        return ((string)(this[this.tablePayrollItem.PriorToLocalWHColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PriorToLocalWH\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.PriorToLocalWHColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string PriorToFUTA {
                get {
                    try {
                        return ((string)(this[this.tablePayrollItem.PriorToFUTAColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PriorToFUTA\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.PriorToFUTAColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string PriorToMedicareE {
                get {
                    try {
                        return ((string)(this[this.tablePayrollItem.PriorToMedicareEColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PriorToMedicareE\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.PriorToMedicareEColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string PriorToMedicareC {
                get {
                    try {
                        return ((string)(this[this.tablePayrollItem.PriorToMedicareCColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PriorToMedicareC\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.PriorToMedicareCColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string PriorToSocialSecurityE {
                get {
                    try {
                        return ((string)(this[this.tablePayrollItem.PriorToSocialSecurityEColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PriorToSocialSecurityE\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.PriorToSocialSecurityEColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string PriorToSocialSecurityC {
                get {
                    try {
                        return ((string)(this[this.tablePayrollItem.PriorToSocialSecurityCColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PriorToSocialSecurityC\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.PriorToSocialSecurityCColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string PriorToStateDisablity {
                get {
                    try {
                        return ((string)(this[this.tablePayrollItem.PriorToStateDisablityColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PriorToStateDisablity\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.PriorToStateDisablityColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string PriorToSUTA {
                get {
                    try {
                        return ((string)(this[this.tablePayrollItem.PriorToSUTAColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PriorToSUTA\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.PriorToSUTAColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string BasedOnQuantity {
                get {
                    try {
                        return ((string)(this[this.tablePayrollItem.BasedOnQuantityColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'BasedOnQuantity\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.BasedOnQuantityColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string FUTACredit {
                get {
                    try {
                        return ((string)(this[this.tablePayrollItem.FUTACreditColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'FUTACredit\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.FUTACreditColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string SpecialItem {
                get {
                    try {
                        return ((string)(this[this.tablePayrollItem.SpecialItemColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'SpecialItem\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.SpecialItemColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string IsEmplRec {
                get {
                    try {
                        return ((string)(this[this.tablePayrollItem.IsEmplRecColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'IsEmplRec\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.IsEmplRecColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string IsStateRec {
                get {
                    try {
                        return ((string)(this[this.tablePayrollItem.IsStateRecColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'IsStateRec\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.IsStateRecColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string EmployeePaid {
                get {
                    try {
                        return ((string)(this[this.tablePayrollItem.EmployeePaidColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'EmployeePaid\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.EmployeePaidColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string LocalTax {
                get {
                    try {
                        return ((string)(this[this.tablePayrollItem.LocalTaxColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'LocalTax\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.LocalTaxColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Inactive {
                get {
                    try {
                        return ((string)(this[this.tablePayrollItem.InactiveColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Inactive\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.InactiveColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string AllocCost {
                get {
                    try {
                        return ((string)(this[this.tablePayrollItem.AllocCostColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'AllocCost\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.AllocCostColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool FederalTax {
                get {
                    try {
                        return ((bool)(this[this.tablePayrollItem.FederalTaxColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'FederalTax\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.FederalTaxColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool QuebecTax {
                get {
                    try {
                        return ((bool)(this[this.tablePayrollItem.QuebecTaxColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'QuebecTax\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.QuebecTaxColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool EI {
                get {
                    try {
                        return ((bool)(this[this.tablePayrollItem.EIColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'EI\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.EIColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool CppQpp {
                get {
                    try {
                        return ((bool)(this[this.tablePayrollItem.CppQppColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CppQpp\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.CppQppColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool InsHour {
                get {
                    try {
                        return ((bool)(this[this.tablePayrollItem.InsHourColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'InsHour\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.InsHourColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool Eht {
                get {
                    try {
                        return ((bool)(this[this.tablePayrollItem.EhtColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Eht\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.EhtColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool Qhsf {
                get {
                    try {
                        return ((bool)(this[this.tablePayrollItem.QhsfColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Qhsf\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.QhsfColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool Vac {
                get {
                    try {
                        return ((bool)(this[this.tablePayrollItem.VacColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Vac\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.VacColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool Qpip {
                get {
                    try {
                        return ((bool)(this[this.tablePayrollItem.QpipColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Qpip\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.QpipColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool ToBeImport {
                get {
                    try {
                        return ((bool)(this[this.tablePayrollItem.ToBeImportColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ToBeImport\' in table \'PayrollItem\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tablePayrollItem.ToBeImportColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsKeyNull() {
                return this.IsNull(this.tablePayrollItem.KeyColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetKeyNull() {
                this[this.tablePayrollItem.KeyColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsNameNull() {
                return this.IsNull(this.tablePayrollItem.NameColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetNameNull() {
                this[this.tablePayrollItem.NameColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsTaxNumberNull() {
                return this.IsNull(this.tablePayrollItem.TaxNumberColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetTaxNumberNull() {
                this[this.tablePayrollItem.TaxNumberColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPayrollItemTypeNull() {
                return this.IsNull(this.tablePayrollItem.PayrollItemTypeColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPayrollItemTypeNull() {
                this[this.tablePayrollItem.PayrollItemTypeColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsDefaultAmountNull() {
                return this.IsNull(this.tablePayrollItem.DefaultAmountColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetDefaultAmountNull() {
                this[this.tablePayrollItem.DefaultAmountColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsLimitNull() {
                return this.IsNull(this.tablePayrollItem.LimitColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetLimitNull() {
                this[this.tablePayrollItem.LimitColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAccountExpenseNull() {
                return this.IsNull(this.tablePayrollItem.AccountExpenseColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAccountExpenseNull() {
                this[this.tablePayrollItem.AccountExpenseColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAccountLiabilityNull() {
                return this.IsNull(this.tablePayrollItem.AccountLiabilityColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAccountLiabilityNull() {
                this[this.tablePayrollItem.AccountLiabilityColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsStateNull() {
                return this.IsNull(this.tablePayrollItem.StateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetStateNull() {
                this[this.tablePayrollItem.StateColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsLocalityNull() {
                return this.IsNull(this.tablePayrollItem.LocalityColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetLocalityNull() {
                this[this.tablePayrollItem.LocalityColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsVendorNull() {
                return this.IsNull(this.tablePayrollItem.VendorColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetVendorNull() {
                this[this.tablePayrollItem.VendorColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsW2TrackingNull() {
                return this.IsNull(this.tablePayrollItem.W2TrackingColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetW2TrackingNull() {
                this[this.tablePayrollItem.W2TrackingColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAdjustGrossNull() {
                return this.IsNull(this.tablePayrollItem.AdjustGrossColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAdjustGrossNull() {
                this[this.tablePayrollItem.AdjustGrossColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPriorToFederalWHNull() {
                return this.IsNull(this.tablePayrollItem.PriorToFederalWHColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPriorToFederalWHNull() {
                this[this.tablePayrollItem.PriorToFederalWHColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPriorToStateWHNull() {
                return this.IsNull(this.tablePayrollItem.PriorToStateWHColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPriorToStateWHNull() {
                this[this.tablePayrollItem.PriorToStateWHColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPriorToLocalWHNull() {
                return this.IsNull(this.tablePayrollItem.PriorToLocalWHColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPriorToLocalWHNull() {
                this[this.tablePayrollItem.PriorToLocalWHColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPriorToFUTANull() {
                return this.IsNull(this.tablePayrollItem.PriorToFUTAColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPriorToFUTANull() {
                this[this.tablePayrollItem.PriorToFUTAColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPriorToMedicareENull() {
                return this.IsNull(this.tablePayrollItem.PriorToMedicareEColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPriorToMedicareENull() {
                this[this.tablePayrollItem.PriorToMedicareEColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPriorToMedicareCNull() {
                return this.IsNull(this.tablePayrollItem.PriorToMedicareCColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPriorToMedicareCNull() {
                this[this.tablePayrollItem.PriorToMedicareCColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPriorToSocialSecurityENull() {
                return this.IsNull(this.tablePayrollItem.PriorToSocialSecurityEColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPriorToSocialSecurityENull() {
                this[this.tablePayrollItem.PriorToSocialSecurityEColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPriorToSocialSecurityCNull() {
                return this.IsNull(this.tablePayrollItem.PriorToSocialSecurityCColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPriorToSocialSecurityCNull() {
                this[this.tablePayrollItem.PriorToSocialSecurityCColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPriorToStateDisablityNull() {
                return this.IsNull(this.tablePayrollItem.PriorToStateDisablityColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPriorToStateDisablityNull() {
                this[this.tablePayrollItem.PriorToStateDisablityColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPriorToSUTANull() {
                return this.IsNull(this.tablePayrollItem.PriorToSUTAColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPriorToSUTANull() {
                this[this.tablePayrollItem.PriorToSUTAColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsBasedOnQuantityNull() {
                return this.IsNull(this.tablePayrollItem.BasedOnQuantityColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetBasedOnQuantityNull() {
                this[this.tablePayrollItem.BasedOnQuantityColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsFUTACreditNull() {
                return this.IsNull(this.tablePayrollItem.FUTACreditColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetFUTACreditNull() {
                this[this.tablePayrollItem.FUTACreditColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsSpecialItemNull() {
                return this.IsNull(this.tablePayrollItem.SpecialItemColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetSpecialItemNull() {
                this[this.tablePayrollItem.SpecialItemColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsIsEmplRecNull() {
                return this.IsNull(this.tablePayrollItem.IsEmplRecColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetIsEmplRecNull() {
                this[this.tablePayrollItem.IsEmplRecColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsIsStateRecNull() {
                return this.IsNull(this.tablePayrollItem.IsStateRecColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetIsStateRecNull() {
                this[this.tablePayrollItem.IsStateRecColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsEmployeePaidNull() {
                return this.IsNull(this.tablePayrollItem.EmployeePaidColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetEmployeePaidNull() {
                this[this.tablePayrollItem.EmployeePaidColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsLocalTaxNull() {
                return this.IsNull(this.tablePayrollItem.LocalTaxColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetLocalTaxNull() {
                this[this.tablePayrollItem.LocalTaxColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsInactiveNull() {
                return this.IsNull(this.tablePayrollItem.InactiveColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetInactiveNull() {
                this[this.tablePayrollItem.InactiveColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAllocCostNull() {
                return this.IsNull(this.tablePayrollItem.AllocCostColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAllocCostNull() {
                this[this.tablePayrollItem.AllocCostColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsFederalTaxNull() {
                return this.IsNull(this.tablePayrollItem.FederalTaxColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetFederalTaxNull() {
                this[this.tablePayrollItem.FederalTaxColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsQuebecTaxNull() {
                return this.IsNull(this.tablePayrollItem.QuebecTaxColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetQuebecTaxNull() {
                this[this.tablePayrollItem.QuebecTaxColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsEINull() {
                return this.IsNull(this.tablePayrollItem.EIColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetEINull() {
                this[this.tablePayrollItem.EIColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCppQppNull() {
                return this.IsNull(this.tablePayrollItem.CppQppColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCppQppNull() {
                this[this.tablePayrollItem.CppQppColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsInsHourNull() {
                return this.IsNull(this.tablePayrollItem.InsHourColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetInsHourNull() {
                this[this.tablePayrollItem.InsHourColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsEhtNull() {
                return this.IsNull(this.tablePayrollItem.EhtColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetEhtNull() {
                this[this.tablePayrollItem.EhtColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsQhsfNull() {
                return this.IsNull(this.tablePayrollItem.QhsfColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetQhsfNull() {
                this[this.tablePayrollItem.QhsfColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsVacNull() {
                return this.IsNull(this.tablePayrollItem.VacColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetVacNull() {
                this[this.tablePayrollItem.VacColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsQpipNull() {
                return this.IsNull(this.tablePayrollItem.QpipColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetQpipNull() {
                this[this.tablePayrollItem.QpipColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsToBeImportNull() {
                return this.IsNull(this.tablePayrollItem.ToBeImportColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetToBeImportNull() {
                this[this.tablePayrollItem.ToBeImportColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Row event argument class
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class PayrollItemRowChangeEvent : global::System.EventArgs {
            
            private PayrollItemRow eventRow;
            
            private global::System.Data.DataRowAction eventAction;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public PayrollItemRowChangeEvent(PayrollItemRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public PayrollItemRow Row {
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

        public delegate void PayrollItemRowChangeEventHandler(object sender, PayrollItemRowChangeEvent e);
    }
}
