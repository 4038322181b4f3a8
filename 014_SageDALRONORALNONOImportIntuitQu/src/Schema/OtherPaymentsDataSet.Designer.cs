namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema {
    using System;

    using System.Data;
    using System.ComponentModel;
    using System.CodeDom.Compiler;
    using System.Diagnostics;
    using System.Runtime.Serialization;
    using System.Xml;
    using System.Xml.Serialization;
    using System.Xml.Schema;
using Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema;

    
    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    [global::System.ComponentModel.ToolboxItem(true)]
    [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema")]
    [global::System.Xml.Serialization.XmlRootAttribute("OtherPaymentsDataSet")]
    [global::System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
    public class OtherPaymentsDataSet : DataSet, ITransactionDataSet {
        #region member variables

        private TranDocsDataTable tableTranDocs;        
        private TranLinesDataTable tableTranLines;        
        private TranLinksDataTable tableTranLinks;
        #endregion
        #region Properties
        public DataTable TranDocsTable
        {
			get
            {
				return this.TranDocs;
			}
        }

        public DataTable TranLinesTable
        {
			get
            {
				return this.TranLines;
			}
        }

        public DataTable TranLinksTable
        {
			get
            {
				return this.TranLinks;
			}
        }

        #endregion

        private SchemaSerializationMode _schemaSerializationMode = SchemaSerializationMode.IncludeSchema;
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public OtherPaymentsDataSet() {
            this.BeginInit();
            this.InitClass();
            System.ComponentModel.CollectionChangeEventHandler schemaChangedHandler1 = new System.ComponentModel.CollectionChangeEventHandler(this.SchemaChanged);
            base.Tables.CollectionChanged += schemaChangedHandler1;
            base.Relations.CollectionChanged += schemaChangedHandler1;
            this.EndInit();
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        protected OtherPaymentsDataSet(SerializationInfo info, StreamingContext context) : 
                base(info, context, false) {
            if ((this.IsBinarySerialized(info, context) == true)) {
                this.InitVars(false);
                System.ComponentModel.CollectionChangeEventHandler schemaChangedHandler1 = new System.ComponentModel.CollectionChangeEventHandler(this.SchemaChanged);
                this.Tables.CollectionChanged += schemaChangedHandler1;
                this.Relations.CollectionChanged += schemaChangedHandler1;
                return;
            }
            string strSchema = ((string)(info.GetValue("XmlSchema", typeof(string))));
            if ((this.DetermineSchemaSerializationMode(info, context) == SchemaSerializationMode.IncludeSchema)) {
                DataSet ds = new DataSet();
                ds.ReadXmlSchema(new System.Xml.XmlTextReader(new System.IO.StringReader(strSchema)));
                if ((ds.Tables["TranDocs"] != null)) {
                    base.Tables.Add(new TranDocsDataTable(ds.Tables["TranDocs"]));
                }
                if ((ds.Tables["TranLines"] != null)) {
                    base.Tables.Add(new TranLinesDataTable(ds.Tables["TranLines"]));
                }
                if ((ds.Tables["TranLinks"] != null)) {
                    base.Tables.Add(new TranLinksDataTable(ds.Tables["TranLinks"]));
                }
                this.DataSetName = ds.DataSetName;
                this.Prefix = ds.Prefix;
                this.Namespace = ds.Namespace;
                this.Locale = ds.Locale;
                this.CaseSensitive = ds.CaseSensitive;
                this.EnforceConstraints = ds.EnforceConstraints;
                this.Merge(ds, false, System.Data.MissingSchemaAction.Add);
                this.InitVars();
            }
            else {
                this.ReadXmlSchema(new XmlTextReader(new System.IO.StringReader(strSchema)));
            }
            this.GetSerializationData(info, context);
            System.ComponentModel.CollectionChangeEventHandler schemaChangedHandler = new System.ComponentModel.CollectionChangeEventHandler(this.SchemaChanged);
            base.Tables.CollectionChanged += schemaChangedHandler;
            this.Relations.CollectionChanged += schemaChangedHandler;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public TranDocsDataTable TranDocs {
            get {
                return this.tableTranDocs;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public TranLinesDataTable TranLines {
            get {
                return this.tableTranLines;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public TranLinksDataTable TranLinks {
            get {
                return this.tableTranLinks;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.ComponentModel.Browsable(true)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Visible)]
        public override SchemaSerializationMode SchemaSerializationMode {
            get {
                return this._schemaSerializationMode;
            }
            set {
                this._schemaSerializationMode = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public new DataTableCollection Tables {
            get {
                return base.Tables;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public new DataRelationCollection Relations {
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
        public override DataSet Clone() {
            OtherPaymentsDataSet cln = ((OtherPaymentsDataSet)(base.Clone()));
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
        protected override void ReadXmlSerializable(XmlReader reader) {
            if ((this.DetermineSchemaSerializationMode(reader) == SchemaSerializationMode.IncludeSchema)) {
                this.Reset();
                DataSet ds = new DataSet();
                ds.ReadXml(reader);
                if ((ds.Tables["TranDocs"] != null)) {
                    base.Tables.Add(new TranDocsDataTable(ds.Tables["TranDocs"]));
                }
                if ((ds.Tables["TranLines"] != null)) {
                    base.Tables.Add(new TranLinesDataTable(ds.Tables["TranLines"]));
                }
                if ((ds.Tables["TranLinks"] != null)) {
                    base.Tables.Add(new TranLinksDataTable(ds.Tables["TranLinks"]));
                }
                this.DataSetName = ds.DataSetName;
                this.Prefix = ds.Prefix;
                this.Namespace = ds.Namespace;
                this.Locale = ds.Locale;
                this.CaseSensitive = ds.CaseSensitive;
                this.EnforceConstraints = ds.EnforceConstraints;
                this.Merge(ds, false, System.Data.MissingSchemaAction.Add);
                this.InitVars();
            }
            else {
                this.ReadXml(reader);
                this.InitVars();
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        protected override XmlSchema GetSchemaSerializable() {
            System.IO.MemoryStream stream = new System.IO.MemoryStream();
            this.WriteXmlSchema(new XmlTextWriter(stream, null));
            stream.Position = 0;
            return XmlSchema.Read(new XmlTextReader(stream), null);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        internal void InitVars() {
            this.InitVars(true);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        internal void InitVars(bool initTable) {
            this.tableTranDocs = ((TranDocsDataTable)(base.Tables["TranDocs"]));
            if ((initTable == true)) {
                if ((this.tableTranDocs != null)) {
                    this.tableTranDocs.InitVars();
                }
            }
            this.tableTranLines = ((TranLinesDataTable)(base.Tables["TranLines"]));
            if ((initTable == true)) {
                if ((this.tableTranLines != null)) {
                    this.tableTranLines.InitVars();
                }
            }
            this.tableTranLinks = ((TranLinksDataTable)(base.Tables["TranLinks"]));
            if ((initTable == true)) {
                if ((this.tableTranLinks != null)) {
                    this.tableTranLinks.InitVars();
                }
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void InitClass() {
            this.DataSetName = "OtherPaymentsDataSet";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/OtherPayments.xsd";
            this.EnforceConstraints = true;
            this.SchemaSerializationMode = SchemaSerializationMode.IncludeSchema;
            this.tableTranDocs = new TranDocsDataTable();
            base.Tables.Add(this.tableTranDocs);
            this.tableTranLines = new TranLinesDataTable();
            base.Tables.Add(this.tableTranLines);
            this.tableTranLinks = new TranLinksDataTable();
            base.Tables.Add(this.tableTranLinks);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private bool ShouldSerializeTranDocs() {
            return false;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private bool ShouldSerializeTranLines() {
            return false;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private bool ShouldSerializeTranLinks() {
            return false;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void SchemaChanged(object sender, System.ComponentModel.CollectionChangeEventArgs e) {
            if ((e.Action == System.ComponentModel.CollectionChangeAction.Remove)) {
                this.InitVars();
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public static XmlSchemaComplexType GetTypedDataSetSchema(XmlSchemaSet xs) {
            OtherPaymentsDataSet ds = new OtherPaymentsDataSet();
            XmlSchemaComplexType type = new XmlSchemaComplexType();
            XmlSchemaSequence sequence = new XmlSchemaSequence();
            XmlSchemaAny any = new XmlSchemaAny();
            any.Namespace = ds.Namespace;
            sequence.Items.Add(any);
            type.Particle = sequence;
            XmlSchema dsSchema = ds.GetSchemaSerializable();
            if (xs.Contains(dsSchema.TargetNamespace)) {
                System.IO.MemoryStream s1 = new System.IO.MemoryStream();
                System.IO.MemoryStream s2 = new System.IO.MemoryStream();
                try {
                    XmlSchema schema = null;
                    dsSchema.Write(s1);
                    for (System.Collections.IEnumerator schemas = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator(); schemas.MoveNext(); ) {
                        schema = ((XmlSchema)(schemas.Current));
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
        #region Nested type: TranDocsDataTable
        
        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class TranDocsDataTable : DataTable, ITransDocTable, global::System.Collections.IEnumerable {
            private DataColumn columnKey;
            
            private DataColumn columnDate;
            
            private DataColumn columnFirstTransaction;
            
            private DataColumn columnMemo;
            
            private DataColumn columnTransactionType;
            
            private DataColumn columnAddress1;
            
            private DataColumn columnAddress2;
            
            private DataColumn columnAddress3;
            
            private DataColumn columnAddress4;
            
            private DataColumn columnAddress5;
            
            private DataColumn columnCity;
            
            private DataColumn columnState;
            
            private DataColumn columnPostalCode;
            
            private DataColumn columnDocumentNumber;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public TranDocsDataTable() {
                this.TableName = "TranDocs";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal TranDocsDataTable(DataTable table) {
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
            protected TranDocsDataTable(SerializationInfo info, StreamingContext context) : 
                    base(info, context) {
                this.InitVars();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn KeyColumn {
                get {
                    return this.columnKey;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn DateColumn {
                get {
                    return this.columnDate;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn FirstTransactionColumn {
                get {
                    return this.columnFirstTransaction;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn MemoColumn {
                get {
                    return this.columnMemo;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn TransactionTypeColumn {
                get {
                    return this.columnTransactionType;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn Address1Column {
                get {
                    return this.columnAddress1;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn Address2Column {
                get {
                    return this.columnAddress2;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn Address3Column {
                get {
                    return this.columnAddress3;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn Address4Column {
                get {
                    return this.columnAddress4;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn Address5Column {
                get {
                    return this.columnAddress5;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn CityColumn {
                get {
                    return this.columnCity;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn StateColumn {
                get {
                    return this.columnState;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn PostalCodeColumn {
                get {
                    return this.columnPostalCode;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn DocumentNumberColumn {
                get {
                    return this.columnDocumentNumber;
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
            public TranDocsRow this[int index] {
                get {
                    return ((TranDocsRow)(this.Rows[index]));
                }
            }
            
            public event TranDocsRowChangeEventHandler TranDocsRowChanging;
            
            public event TranDocsRowChangeEventHandler TranDocsRowChanged;
            
            public event TranDocsRowChangeEventHandler TranDocsRowDeleting;
            
            public event TranDocsRowChangeEventHandler TranDocsRowDeleted;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void AddTranDocsRow(TranDocsRow row) {
                this.Rows.Add(row);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public TranDocsRow AddTranDocsRow(int Key, System.DateTime Date, int FirstTransaction, string Memo, string TransactionType, string Address1, string Address2, string Address3, string Address4, string Address5, string City, string State, string PostalCode, string DocumentNumber) {
                TranDocsRow rowTranDocsRow = ((TranDocsRow)(this.NewRow()));
                object[] columnValuesArray = new object[] {
                        Key,
                        Date,
                        FirstTransaction,
                        Memo,
                        TransactionType,
                        Address1,
                        Address2,
                        Address3,
                        Address4,
                        Address5,
                        City,
                        State,
                        PostalCode,
                        DocumentNumber};
                rowTranDocsRow.ItemArray = columnValuesArray;
                this.Rows.Add(rowTranDocsRow);
                return rowTranDocsRow;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public virtual global::System.Collections.IEnumerator GetEnumerator() {
                return this.Rows.GetEnumerator();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public override DataTable Clone() {
                TranDocsDataTable cln = ((TranDocsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override DataTable CreateInstance() {
                return new TranDocsDataTable();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal void InitVars() {
                this.columnKey = base.Columns["Key"];
                this.columnDate = base.Columns["Date"];
                this.columnFirstTransaction = base.Columns["FirstTransaction"];
                this.columnMemo = base.Columns["Memo"];
                this.columnTransactionType = base.Columns["TransactionType"];
                this.columnAddress1 = base.Columns["Address1"];
                this.columnAddress2 = base.Columns["Address2"];
                this.columnAddress3 = base.Columns["Address3"];
                this.columnAddress4 = base.Columns["Address4"];
                this.columnAddress5 = base.Columns["Address5"];
                this.columnCity = base.Columns["City"];
                this.columnState = base.Columns["State"];
                this.columnPostalCode = base.Columns["PostalCode"];
                this.columnDocumentNumber = base.Columns["DocumentNumber"];
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            private void InitClass() {
                this.columnKey = new DataColumn("Key", typeof(int), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnKey);
                this.columnDate = new DataColumn("Date", typeof(System.DateTime), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnDate);
                this.columnFirstTransaction = new DataColumn("FirstTransaction", typeof(int), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnFirstTransaction);
                this.columnMemo = new DataColumn("Memo", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnMemo);
                this.columnTransactionType = new DataColumn("TransactionType", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnTransactionType);
                this.columnAddress1 = new DataColumn("Address1", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnAddress1);
                this.columnAddress2 = new DataColumn("Address2", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnAddress2);
                this.columnAddress3 = new DataColumn("Address3", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnAddress3);
                this.columnAddress4 = new DataColumn("Address4", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnAddress4);
                this.columnAddress5 = new DataColumn("Address5", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnAddress5);
                this.columnCity = new DataColumn("City", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnCity);
                this.columnState = new DataColumn("State", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnState);
                this.columnPostalCode = new DataColumn("PostalCode", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnPostalCode);
                this.columnDocumentNumber = new DataColumn("DocumentNumber", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnDocumentNumber);
                this.columnKey.Caption = "nKey";
                this.columnDate.Caption = "dDate";
                this.columnFirstTransaction.Caption = "kFirstTran";
                this.columnMemo.Caption = "sMemo";
                this.columnTransactionType.Caption = "sTranType";
                this.columnAddress1.Caption = "sAddr1";
                this.columnAddress2.Caption = "sAddr2";
                this.columnAddress3.Caption = "sAddr3";
                this.columnAddress4.Caption = "sAddr4";
                this.columnAddress5.Caption = "sAddr5";
                this.columnCity.Caption = "sCity";
                this.columnState.Caption = "sState";
                this.columnPostalCode.Caption = "sPostalCode";
                this.columnDocumentNumber.Caption = "sDocNum";
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public TranDocsRow NewTranDocsRow() {
                return ((TranDocsRow)(this.NewRow()));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override DataRow NewRowFromBuilder(DataRowBuilder builder) {
                return new TranDocsRow(builder);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override global::System.Type GetRowType() {
                return typeof(TranDocsRow);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowChanged(DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.TranDocsRowChanged != null)) {
                    this.TranDocsRowChanged(this, new TranDocsRowChangeEvent(((TranDocsRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowChanging(DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.TranDocsRowChanging != null)) {
                    this.TranDocsRowChanging(this, new TranDocsRowChangeEvent(((TranDocsRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowDeleted(DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.TranDocsRowDeleted != null)) {
                    this.TranDocsRowDeleted(this, new TranDocsRowChangeEvent(((TranDocsRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowDeleting(DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.TranDocsRowDeleting != null)) {
                    this.TranDocsRowDeleting(this, new TranDocsRowChangeEvent(((TranDocsRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void RemoveTranDocsRow(TranDocsRow row) {
                this.Rows.Remove(row);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public static XmlSchemaComplexType GetTypedTableSchema(XmlSchemaSet xs) {
                XmlSchemaComplexType type = new XmlSchemaComplexType();
                XmlSchemaSequence sequence = new XmlSchemaSequence();
                OtherPaymentsDataSet ds = new OtherPaymentsDataSet();
                XmlSchemaAny any1 = new XmlSchemaAny();
                any1.Namespace = "http://www.w3.org/2001/XMLSchema";
                any1.MinOccurs = new decimal(0);
                any1.MaxOccurs = decimal.MaxValue;
                any1.ProcessContents = XmlSchemaContentProcessing.Lax;
                sequence.Items.Add(any1);
                XmlSchemaAny any2 = new XmlSchemaAny();
                any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1";
                any2.MinOccurs = new decimal(1);
                any2.ProcessContents = XmlSchemaContentProcessing.Lax;
                sequence.Items.Add(any2);
                XmlSchemaAttribute attribute1 = new XmlSchemaAttribute();
                attribute1.Name = "namespace";
                attribute1.FixedValue = ds.Namespace;
                type.Attributes.Add(attribute1);
                XmlSchemaAttribute attribute2 = new XmlSchemaAttribute();
                attribute2.Name = "tableTypeName";
                attribute2.FixedValue = "TranDocsDataTable";
                type.Attributes.Add(attribute2);
                type.Particle = sequence;
                XmlSchema dsSchema = ds.GetSchemaSerializable();
                if (xs.Contains(dsSchema.TargetNamespace)) {
                    System.IO.MemoryStream s1 = new System.IO.MemoryStream();
                    System.IO.MemoryStream s2 = new System.IO.MemoryStream();
                    try {
                        XmlSchema schema = null;
                        dsSchema.Write(s1);
                        for (System.Collections.IEnumerator schemas = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator(); schemas.MoveNext(); ) {
                            schema = ((XmlSchema)(schemas.Current));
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
        #endregion Nested type: TranDocsDataTable
        #region Nested type: TranLinesDataTable
        
        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class TranLinesDataTable : DataTable, global::System.Collections.IEnumerable {
            private DataColumn columnKey;
            
            private DataColumn columnDate;
            
            private DataColumn columnDocument;
            
            private DataColumn columnLine;
            
            private DataColumn columnNextTransaction;
            
            private DataColumn columnDocumentMain;
            
            private DataColumn columnEntity;
            
            private DataColumn columnEntityType;
            
            private DataColumn columnAccount;
            
            private DataColumn columnAmount;
            
            private DataColumn columnMemo;
            
            private DataColumn columnTransactionType;
            
            private DataColumn columnItem;
            
            private DataColumn columnItemType;
            
            private DataColumn columnItemCount;
            
            private DataColumn columnUnitPrice;
            
            private DataColumn columnDocumentNumber;
            
            private DataColumn columnAccountType;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public TranLinesDataTable() {
                this.TableName = "TranLines";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal TranLinesDataTable(DataTable table) {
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
            protected TranLinesDataTable(SerializationInfo info, StreamingContext context) : 
                    base(info, context) {
                this.InitVars();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn KeyColumn {
                get {
                    return this.columnKey;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn DateColumn {
                get {
                    return this.columnDate;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn DocumentColumn {
                get {
                    return this.columnDocument;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn LineColumn {
                get {
                    return this.columnLine;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn NextTransactionColumn {
                get {
                    return this.columnNextTransaction;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn DocumentMainColumn {
                get {
                    return this.columnDocumentMain;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn EntityColumn {
                get {
                    return this.columnEntity;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn EntityTypeColumn {
                get {
                    return this.columnEntityType;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn AccountColumn {
                get {
                    return this.columnAccount;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn AmountColumn {
                get {
                    return this.columnAmount;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn MemoColumn {
                get {
                    return this.columnMemo;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn TransactionTypeColumn {
                get {
                    return this.columnTransactionType;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn ItemColumn {
                get {
                    return this.columnItem;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn ItemTypeColumn {
                get {
                    return this.columnItemType;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn ItemCountColumn {
                get {
                    return this.columnItemCount;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn UnitPriceColumn {
                get {
                    return this.columnUnitPrice;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn DocumentNumberColumn {
                get {
                    return this.columnDocumentNumber;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn AccountTypeColumn {
                get {
                    return this.columnAccountType;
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
            public TranLinesRow this[int index] {
                get {
                    return ((TranLinesRow)(this.Rows[index]));
                }
            }
            
            public event TranLinesRowChangeEventHandler TranLinesRowChanging;
            
            public event TranLinesRowChangeEventHandler TranLinesRowChanged;
            
            public event TranLinesRowChangeEventHandler TranLinesRowDeleting;
            
            public event TranLinesRowChangeEventHandler TranLinesRowDeleted;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void AddTranLinesRow(TranLinesRow row) {
                this.Rows.Add(row);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public TranLinesRow AddTranLinesRow(int Key, System.DateTime Date, int Document, uint Line, int NextTransaction, string DocumentMain, uint Entity, string EntityType, uint Account, decimal Amount, string Memo, string TransactionType, uint Item, string ItemType, decimal ItemCount, string UnitPrice, string DocumentNumber, string AccountType) {
                TranLinesRow rowTranLinesRow = ((TranLinesRow)(this.NewRow()));
                object[] columnValuesArray = new object[] {
                        Key,
                        Date,
                        Document,
                        Line,
                        NextTransaction,
                        DocumentMain,
                        Entity,
                        EntityType,
                        Account,
                        Amount,
                        Memo,
                        TransactionType,
                        Item,
                        ItemType,
                        ItemCount,
                        UnitPrice,
                        DocumentNumber,
                        AccountType};
                rowTranLinesRow.ItemArray = columnValuesArray;
                this.Rows.Add(rowTranLinesRow);
                return rowTranLinesRow;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public virtual global::System.Collections.IEnumerator GetEnumerator() {
                return this.Rows.GetEnumerator();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public override DataTable Clone() {
                TranLinesDataTable cln = ((TranLinesDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override DataTable CreateInstance() {
                return new TranLinesDataTable();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal void InitVars() {
                this.columnKey = base.Columns["Key"];
                this.columnDate = base.Columns["Date"];
                this.columnDocument = base.Columns["Document"];
                this.columnLine = base.Columns["Line"];
                this.columnNextTransaction = base.Columns["NextTransaction"];
                this.columnDocumentMain = base.Columns["DocumentMain"];
                this.columnEntity = base.Columns["Entity"];
                this.columnEntityType = base.Columns["EntityType"];
                this.columnAccount = base.Columns["Account"];
                this.columnAmount = base.Columns["Amount"];
                this.columnMemo = base.Columns["Memo"];
                this.columnTransactionType = base.Columns["TransactionType"];
                this.columnItem = base.Columns["Item"];
                this.columnItemType = base.Columns["ItemType"];
                this.columnItemCount = base.Columns["ItemCount"];
                this.columnUnitPrice = base.Columns["UnitPrice"];
                this.columnDocumentNumber = base.Columns["DocumentNumber"];
                this.columnAccountType = base.Columns["AccountType"];
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            private void InitClass() {
                this.columnKey = new DataColumn("Key", typeof(int), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnKey);
                this.columnDate = new DataColumn("Date", typeof(System.DateTime), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnDate);
                this.columnDocument = new DataColumn("Document", typeof(int), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnDocument);
                this.columnLine = new DataColumn("Line", typeof(uint), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnLine);
                this.columnNextTransaction = new DataColumn("NextTransaction", typeof(int), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnNextTransaction);
                this.columnDocumentMain = new DataColumn("DocumentMain", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnDocumentMain);
                this.columnEntity = new DataColumn("Entity", typeof(uint), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnEntity);
                this.columnEntityType = new DataColumn("EntityType", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnEntityType);
                this.columnAccount = new DataColumn("Account", typeof(uint), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnAccount);
                this.columnAmount = new DataColumn("Amount", typeof(decimal), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnAmount);
                this.columnMemo = new DataColumn("Memo", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnMemo);
                this.columnTransactionType = new DataColumn("TransactionType", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnTransactionType);
                this.columnItem = new DataColumn("Item", typeof(uint), null, System.Data.MappingType.Element);
                this.columnItem.ExtendedProperties.Add("Generator_ColumnPropNameInRow", "Item");
                this.columnItem.ExtendedProperties.Add("Generator_ColumnPropNameInTable", "ItemColumn");
                this.columnItem.ExtendedProperties.Add("Generator_ColumnVarNameInTable", "columnItem");
                this.columnItem.ExtendedProperties.Add("Generator_UserColumnName", "Item");
                base.Columns.Add(this.columnItem);
                this.columnItemType = new DataColumn("ItemType", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnItemType);
                this.columnItemCount = new DataColumn("ItemCount", typeof(decimal), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnItemCount);
                this.columnUnitPrice = new DataColumn("UnitPrice", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnUnitPrice);
                this.columnDocumentNumber = new DataColumn("DocumentNumber", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnDocumentNumber);
                this.columnAccountType = new DataColumn("AccountType", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnAccountType);
                this.columnKey.Caption = "nKey";
                this.columnDate.Caption = "dDate";
                this.columnDocument.Caption = "kDoc";
                this.columnLine.Caption = "nLine";
                this.columnNextTransaction.Caption = "kNextTran";
                this.columnDocumentMain.Caption = "bDocMain";
                this.columnEntity.Caption = "kEntity";
                this.columnEntityType.Caption = "sEntityType";
                this.columnAccount.Caption = "kAcct";
                this.columnAmount.Caption = "mAmount";
                this.columnMemo.Caption = "sMemo";
                this.columnTransactionType.Caption = "sTranType";
                this.columnItem.Caption = "kItem";
                this.columnItemType.Caption = "sItemType";
                this.columnItemCount.Caption = "rItemCount";
                this.columnUnitPrice.Caption = "rUnitPrice";
                this.columnDocumentNumber.Caption = "sDocNum";
                this.columnAccountType.Caption = "sAcctType";
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public TranLinesRow NewTranLinesRow() {
                return ((TranLinesRow)(this.NewRow()));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override DataRow NewRowFromBuilder(DataRowBuilder builder) {
                return new TranLinesRow(builder);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override global::System.Type GetRowType() {
                return typeof(TranLinesRow);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowChanged(DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.TranLinesRowChanged != null)) {
                    this.TranLinesRowChanged(this, new TranLinesRowChangeEvent(((TranLinesRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowChanging(DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.TranLinesRowChanging != null)) {
                    this.TranLinesRowChanging(this, new TranLinesRowChangeEvent(((TranLinesRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowDeleted(DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.TranLinesRowDeleted != null)) {
                    this.TranLinesRowDeleted(this, new TranLinesRowChangeEvent(((TranLinesRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowDeleting(DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.TranLinesRowDeleting != null)) {
                    this.TranLinesRowDeleting(this, new TranLinesRowChangeEvent(((TranLinesRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void RemoveTranLinesRow(TranLinesRow row) {
                this.Rows.Remove(row);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public static XmlSchemaComplexType GetTypedTableSchema(XmlSchemaSet xs) {
                XmlSchemaComplexType type = new XmlSchemaComplexType();
                XmlSchemaSequence sequence = new XmlSchemaSequence();
                OtherPaymentsDataSet ds = new OtherPaymentsDataSet();
                XmlSchemaAny any1 = new XmlSchemaAny();
                any1.Namespace = "http://www.w3.org/2001/XMLSchema";
                any1.MinOccurs = new decimal(0);
                any1.MaxOccurs = decimal.MaxValue;
                any1.ProcessContents = XmlSchemaContentProcessing.Lax;
                sequence.Items.Add(any1);
                XmlSchemaAny any2 = new XmlSchemaAny();
                any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1";
                any2.MinOccurs = new decimal(1);
                any2.ProcessContents = XmlSchemaContentProcessing.Lax;
                sequence.Items.Add(any2);
                XmlSchemaAttribute attribute1 = new XmlSchemaAttribute();
                attribute1.Name = "namespace";
                attribute1.FixedValue = ds.Namespace;
                type.Attributes.Add(attribute1);
                XmlSchemaAttribute attribute2 = new XmlSchemaAttribute();
                attribute2.Name = "tableTypeName";
                attribute2.FixedValue = "TranLinesDataTable";
                type.Attributes.Add(attribute2);
                type.Particle = sequence;
                XmlSchema dsSchema = ds.GetSchemaSerializable();
                if (xs.Contains(dsSchema.TargetNamespace)) {
                    System.IO.MemoryStream s1 = new System.IO.MemoryStream();
                    System.IO.MemoryStream s2 = new System.IO.MemoryStream();
                    try {
                        XmlSchema schema = null;
                        dsSchema.Write(s1);
                        for (System.Collections.IEnumerator schemas = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator(); schemas.MoveNext(); ) {
                            schema = ((XmlSchema)(schemas.Current));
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
        #endregion Nested type: TranLinesDataTable
        #region Nested type: TranLinksDataTable
        
        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class TranLinksDataTable : DataTable, global::System.Collections.IEnumerable {
            private DataColumn columnKey;
            
            private DataColumn columnTransactionType;
            
            private DataColumn columnDocumentFrom;
            
            private DataColumn columnTransactionTypeTo;
            
            private DataColumn columnDocumentTo;
            
            private DataColumn columnDate;
            
            private DataColumn columnAmount;
            
            private DataColumn columnBalance;
            
            private DataColumn columnLinkType;
            
            private DataColumn columnNextLink;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public TranLinksDataTable() {
                this.TableName = "TranLinks";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal TranLinksDataTable(DataTable table) {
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
            protected TranLinksDataTable(SerializationInfo info, StreamingContext context) : 
                    base(info, context) {
                this.InitVars();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn KeyColumn {
                get {
                    return this.columnKey;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn TransactionTypeColumn {
                get {
                    return this.columnTransactionType;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn DocumentFromColumn {
                get {
                    return this.columnDocumentFrom;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn TransactionTypeToColumn {
                get {
                    return this.columnTransactionTypeTo;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn DocumentToColumn {
                get {
                    return this.columnDocumentTo;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn DateColumn {
                get {
                    return this.columnDate;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn AmountColumn {
                get {
                    return this.columnAmount;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn BalanceColumn {
                get {
                    return this.columnBalance;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn LinkTypeColumn {
                get {
                    return this.columnLinkType;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataColumn NextLinkColumn {
                get {
                    return this.columnNextLink;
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
            public TranLinksRow this[int index] {
                get {
                    return ((TranLinksRow)(this.Rows[index]));
                }
            }
            
            public event TranLinksRowChangeEventHandler TranLinksRowChanging;
            
            public event TranLinksRowChangeEventHandler TranLinksRowChanged;
            
            public event TranLinksRowChangeEventHandler TranLinksRowDeleting;
            
            public event TranLinksRowChangeEventHandler TranLinksRowDeleted;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void AddTranLinksRow(TranLinksRow row) {
                this.Rows.Add(row);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public TranLinksRow AddTranLinksRow(int Key, string TransactionType, int DocumentFrom, string TransactionTypeTo, int DocumentTo, System.DateTime Date, decimal Amount, decimal Balance, string LinkType, int NextLink) {
                TranLinksRow rowTranLinksRow = ((TranLinksRow)(this.NewRow()));
                object[] columnValuesArray = new object[] {
                        Key,
                        TransactionType,
                        DocumentFrom,
                        TransactionTypeTo,
                        DocumentTo,
                        Date,
                        Amount,
                        Balance,
                        LinkType,
                        NextLink};
                rowTranLinksRow.ItemArray = columnValuesArray;
                this.Rows.Add(rowTranLinksRow);
                return rowTranLinksRow;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public virtual global::System.Collections.IEnumerator GetEnumerator() {
                return this.Rows.GetEnumerator();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public override DataTable Clone() {
                TranLinksDataTable cln = ((TranLinksDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override DataTable CreateInstance() {
                return new TranLinksDataTable();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal void InitVars() {
                this.columnKey = base.Columns["Key"];
                this.columnTransactionType = base.Columns["TransactionType"];
                this.columnDocumentFrom = base.Columns["DocumentFrom"];
                this.columnTransactionTypeTo = base.Columns["TransactionTypeTo"];
                this.columnDocumentTo = base.Columns["DocumentTo"];
                this.columnDate = base.Columns["Date"];
                this.columnAmount = base.Columns["Amount"];
                this.columnBalance = base.Columns["Balance"];
                this.columnLinkType = base.Columns["LinkType"];
                this.columnNextLink = base.Columns["NextLink"];
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            private void InitClass() {
                this.columnKey = new DataColumn("Key", typeof(int), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnKey);
                this.columnTransactionType = new DataColumn("TransactionType", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnTransactionType);
                this.columnDocumentFrom = new DataColumn("DocumentFrom", typeof(int), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnDocumentFrom);
                this.columnTransactionTypeTo = new DataColumn("TransactionTypeTo", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnTransactionTypeTo);
                this.columnDocumentTo = new DataColumn("DocumentTo", typeof(int), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnDocumentTo);
                this.columnDate = new DataColumn("Date", typeof(System.DateTime), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnDate);
                this.columnAmount = new DataColumn("Amount", typeof(decimal), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnAmount);
                this.columnBalance = new DataColumn("Balance", typeof(decimal), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnBalance);
                this.columnLinkType = new DataColumn("LinkType", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnLinkType);
                this.columnNextLink = new DataColumn("NextLink", typeof(int), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnNextLink);
                this.columnKey.Caption = "nKey";
                this.columnTransactionType.Caption = "sTranTypeFrom";
                this.columnDocumentFrom.Caption = "kDocFrom";
                this.columnTransactionTypeTo.Caption = "sTranTypeTo";
                this.columnDocumentTo.Caption = "kDocTo";
                this.columnDate.Caption = "dDate";
                this.columnAmount.Caption = "mAmount";
                this.columnBalance.Caption = "mBalance";
                this.columnLinkType.Caption = "sLinkType";
                this.columnNextLink.Caption = "kNextLink";
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public TranLinksRow NewTranLinksRow() {
                return ((TranLinksRow)(this.NewRow()));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override DataRow NewRowFromBuilder(DataRowBuilder builder) {
                return new TranLinksRow(builder);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override global::System.Type GetRowType() {
                return typeof(TranLinksRow);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowChanged(DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.TranLinksRowChanged != null)) {
                    this.TranLinksRowChanged(this, new TranLinksRowChangeEvent(((TranLinksRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowChanging(DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.TranLinksRowChanging != null)) {
                    this.TranLinksRowChanging(this, new TranLinksRowChangeEvent(((TranLinksRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowDeleted(DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.TranLinksRowDeleted != null)) {
                    this.TranLinksRowDeleted(this, new TranLinksRowChangeEvent(((TranLinksRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowDeleting(DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.TranLinksRowDeleting != null)) {
                    this.TranLinksRowDeleting(this, new TranLinksRowChangeEvent(((TranLinksRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void RemoveTranLinksRow(TranLinksRow row) {
                this.Rows.Remove(row);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public static XmlSchemaComplexType GetTypedTableSchema(XmlSchemaSet xs) {
                XmlSchemaComplexType type = new XmlSchemaComplexType();
                XmlSchemaSequence sequence = new XmlSchemaSequence();
                OtherPaymentsDataSet ds = new OtherPaymentsDataSet();
                XmlSchemaAny any1 = new XmlSchemaAny();
                any1.Namespace = "http://www.w3.org/2001/XMLSchema";
                any1.MinOccurs = new decimal(0);
                any1.MaxOccurs = decimal.MaxValue;
                any1.ProcessContents = XmlSchemaContentProcessing.Lax;
                sequence.Items.Add(any1);
                XmlSchemaAny any2 = new XmlSchemaAny();
                any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1";
                any2.MinOccurs = new decimal(1);
                any2.ProcessContents = XmlSchemaContentProcessing.Lax;
                sequence.Items.Add(any2);
                XmlSchemaAttribute attribute1 = new XmlSchemaAttribute();
                attribute1.Name = "namespace";
                attribute1.FixedValue = ds.Namespace;
                type.Attributes.Add(attribute1);
                XmlSchemaAttribute attribute2 = new XmlSchemaAttribute();
                attribute2.Name = "tableTypeName";
                attribute2.FixedValue = "TranLinksDataTable";
                type.Attributes.Add(attribute2);
                type.Particle = sequence;
                XmlSchema dsSchema = ds.GetSchemaSerializable();
                if (xs.Contains(dsSchema.TargetNamespace)) {
                    System.IO.MemoryStream s1 = new System.IO.MemoryStream();
                    System.IO.MemoryStream s2 = new System.IO.MemoryStream();
                    try {
                        XmlSchema schema = null;
                        dsSchema.Write(s1);
                        for (System.Collections.IEnumerator schemas = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator(); schemas.MoveNext(); ) {
                            schema = ((XmlSchema)(schemas.Current));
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
        #endregion Nested type: TranLinksDataTable
        
        #region Nested type: TranDocsRow
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class TranDocsRow : DataRow, ITransDocRow {
            private TranDocsDataTable tableTranDocs;

            public int FirstLink
            {
		        get {
			        return 0;
                }
	        }

            public int Currency
            {
		        get {
			        return 0;
                }
	        }

           [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal TranDocsRow(DataRowBuilder rb) : 
                    base(rb) {
                this.tableTranDocs = ((TranDocsDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Key {
                get {
                    try {
                        return ((int)(this[this.tableTranDocs.KeyColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'Key\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.KeyColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime Date {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableTranDocs.DateColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'Date\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.DateColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int FirstTransaction {
                get {
                    try {
                        return ((int)(this[this.tableTranDocs.FirstTransactionColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'FirstTransaction\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.FirstTransactionColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Memo {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.MemoColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'Memo\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.MemoColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string TransactionType {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.TransactionTypeColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'TransactionType\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.TransactionTypeColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Address1 {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.Address1Column]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'Address1\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.Address1Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Address2 {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.Address2Column]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'Address2\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.Address2Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Address3 {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.Address3Column]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'Address3\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.Address3Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Address4 {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.Address4Column]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'Address4\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.Address4Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Address5 {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.Address5Column]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'Address5\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.Address5Column] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string City {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.CityColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'City\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.CityColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string State {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.StateColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'State\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.StateColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string PostalCode {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.PostalCodeColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'PostalCode\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.PostalCodeColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string DocumentNumber {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.DocumentNumberColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'DocumentNumber\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.DocumentNumberColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsKeyNull() {
                return this.IsNull(this.tableTranDocs.KeyColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetKeyNull() {
                this[this.tableTranDocs.KeyColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsDateNull() {
                return this.IsNull(this.tableTranDocs.DateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetDateNull() {
                this[this.tableTranDocs.DateColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsFirstTransactionNull() {
                return this.IsNull(this.tableTranDocs.FirstTransactionColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetFirstTransactionNull() {
                this[this.tableTranDocs.FirstTransactionColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsMemoNull() {
                return this.IsNull(this.tableTranDocs.MemoColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetMemoNull() {
                this[this.tableTranDocs.MemoColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsTransactionTypeNull() {
                return this.IsNull(this.tableTranDocs.TransactionTypeColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetTransactionTypeNull() {
                this[this.tableTranDocs.TransactionTypeColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAddress1Null() {
                return this.IsNull(this.tableTranDocs.Address1Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAddress1Null() {
                this[this.tableTranDocs.Address1Column] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAddress2Null() {
                return this.IsNull(this.tableTranDocs.Address2Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAddress2Null() {
                this[this.tableTranDocs.Address2Column] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAddress3Null() {
                return this.IsNull(this.tableTranDocs.Address3Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAddress3Null() {
                this[this.tableTranDocs.Address3Column] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAddress4Null() {
                return this.IsNull(this.tableTranDocs.Address4Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAddress4Null() {
                this[this.tableTranDocs.Address4Column] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAddress5Null() {
                return this.IsNull(this.tableTranDocs.Address5Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAddress5Null() {
                this[this.tableTranDocs.Address5Column] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCityNull() {
                return this.IsNull(this.tableTranDocs.CityColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCityNull() {
                this[this.tableTranDocs.CityColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsStateNull() {
                return this.IsNull(this.tableTranDocs.StateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetStateNull() {
                this[this.tableTranDocs.StateColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPostalCodeNull() {
                return this.IsNull(this.tableTranDocs.PostalCodeColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPostalCodeNull() {
                this[this.tableTranDocs.PostalCodeColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsDocumentNumberNull() {
                return this.IsNull(this.tableTranDocs.DocumentNumberColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetDocumentNumberNull() {
                this[this.tableTranDocs.DocumentNumberColumn] = System.Convert.DBNull;
            }
        }
        #endregion Nested type: TranDocsRow
        #region Nested type: TranLinesRow
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class TranLinesRow : DataRow, ITransLinesRow {
            private TranLinesDataTable tableTranLines;

            public decimal NetAmount
            {
		        get {
			        return 0;
                }
	        }

           [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal TranLinesRow(DataRowBuilder rb) : 
                    base(rb) {
                this.tableTranLines = ((TranLinesDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Key {
                get {
                    try {
                        return ((int)(this[this.tableTranLines.KeyColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'Key\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.KeyColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime Date {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableTranLines.DateColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'Date\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.DateColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Document {
                get {
                    try {
                        return ((int)(this[this.tableTranLines.DocumentColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'Document\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.DocumentColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public uint Line {
                get {
                    try {
                        return ((uint)(this[this.tableTranLines.LineColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'Line\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.LineColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int NextTransaction {
                get {
                    try {
                        return ((int)(this[this.tableTranLines.NextTransactionColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'NextTransaction\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.NextTransactionColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string DocumentMain {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.DocumentMainColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'DocumentMain\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.DocumentMainColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public uint Entity {
                get {
                    try {
                        return ((uint)(this[this.tableTranLines.EntityColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'Entity\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.EntityColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string EntityType {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.EntityTypeColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'EntityType\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.EntityTypeColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public uint Account {
                get {
                    try {
                        return ((uint)(this[this.tableTranLines.AccountColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'Account\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.AccountColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public decimal Amount {
                get {
                    try {
                        return ((decimal)(this[this.tableTranLines.AmountColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'Amount\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.AmountColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Memo {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.MemoColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'Memo\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.MemoColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string TransactionType {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.TransactionTypeColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'TransactionType\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.TransactionTypeColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public uint Item {
                get {
                    try {
                        return ((uint)(this[this.tableTranLines.ItemColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'Item\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.ItemColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ItemType {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.ItemTypeColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'ItemType\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.ItemTypeColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public decimal ItemCount {
                get {
                    try {
                        return ((decimal)(this[this.tableTranLines.ItemCountColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'ItemCount\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.ItemCountColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string UnitPrice {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.UnitPriceColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'UnitPrice\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.UnitPriceColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string DocumentNumber {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.DocumentNumberColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'DocumentNumber\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.DocumentNumberColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string AccountType {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.AccountTypeColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'AccountType\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.AccountTypeColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsKeyNull() {
                return this.IsNull(this.tableTranLines.KeyColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetKeyNull() {
                this[this.tableTranLines.KeyColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsDateNull() {
                return this.IsNull(this.tableTranLines.DateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetDateNull() {
                this[this.tableTranLines.DateColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsDocumentNull() {
                return this.IsNull(this.tableTranLines.DocumentColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetDocumentNull() {
                this[this.tableTranLines.DocumentColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsLineNull() {
                return this.IsNull(this.tableTranLines.LineColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetLineNull() {
                this[this.tableTranLines.LineColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsNextTransactionNull() {
                return this.IsNull(this.tableTranLines.NextTransactionColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetNextTransactionNull() {
                this[this.tableTranLines.NextTransactionColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsDocumentMainNull() {
                return this.IsNull(this.tableTranLines.DocumentMainColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetDocumentMainNull() {
                this[this.tableTranLines.DocumentMainColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsEntityNull() {
                return this.IsNull(this.tableTranLines.EntityColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetEntityNull() {
                this[this.tableTranLines.EntityColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsEntityTypeNull() {
                return this.IsNull(this.tableTranLines.EntityTypeColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetEntityTypeNull() {
                this[this.tableTranLines.EntityTypeColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAccountNull() {
                return this.IsNull(this.tableTranLines.AccountColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAccountNull() {
                this[this.tableTranLines.AccountColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAmountNull() {
                return this.IsNull(this.tableTranLines.AmountColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAmountNull() {
                this[this.tableTranLines.AmountColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsMemoNull() {
                return this.IsNull(this.tableTranLines.MemoColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetMemoNull() {
                this[this.tableTranLines.MemoColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsTransactionTypeNull() {
                return this.IsNull(this.tableTranLines.TransactionTypeColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetTransactionTypeNull() {
                this[this.tableTranLines.TransactionTypeColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsItemNull() {
                return this.IsNull(this.tableTranLines.ItemColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetItemNull() {
                this[this.tableTranLines.ItemColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsItemTypeNull() {
                return this.IsNull(this.tableTranLines.ItemTypeColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetItemTypeNull() {
                this[this.tableTranLines.ItemTypeColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsItemCountNull() {
                return this.IsNull(this.tableTranLines.ItemCountColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetItemCountNull() {
                this[this.tableTranLines.ItemCountColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsUnitPriceNull() {
                return this.IsNull(this.tableTranLines.UnitPriceColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetUnitPriceNull() {
                this[this.tableTranLines.UnitPriceColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsDocumentNumberNull() {
                return this.IsNull(this.tableTranLines.DocumentNumberColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetDocumentNumberNull() {
                this[this.tableTranLines.DocumentNumberColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAccountTypeNull() {
                return this.IsNull(this.tableTranLines.AccountTypeColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAccountTypeNull() {
                this[this.tableTranLines.AccountTypeColumn] = System.Convert.DBNull;
            }
        }
        #endregion Nested type: TranLinesRow
        #region Nested type: TranLinksRow
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class TranLinksRow : DataRow, ITransLinkRow {
            private TranLinksDataTable tableTranLinks;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal TranLinksRow(DataRowBuilder rb) : 
                    base(rb) {
                this.tableTranLinks = ((TranLinksDataTable)(this.Table));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Key {
                get {
                    try {
                        return ((int)(this[this.tableTranLinks.KeyColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'Key\' in table \'TranLinks\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLinks.KeyColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string TransactionType {
                get {
                    try {
                        return ((string)(this[this.tableTranLinks.TransactionTypeColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'TransactionType\' in table \'TranLinks\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLinks.TransactionTypeColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int DocumentFrom {
                get {
                    try {
                        return ((int)(this[this.tableTranLinks.DocumentFromColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'DocumentFrom\' in table \'TranLinks\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLinks.DocumentFromColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string TransactionTypeTo {
                get {
                    try {
                        return ((string)(this[this.tableTranLinks.TransactionTypeToColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'TransactionTypeTo\' in table \'TranLinks\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLinks.TransactionTypeToColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int DocumentTo {
                get {
                    try {
                        return ((int)(this[this.tableTranLinks.DocumentToColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'DocumentTo\' in table \'TranLinks\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLinks.DocumentToColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime Date {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableTranLinks.DateColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'Date\' in table \'TranLinks\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLinks.DateColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public decimal Amount {
                get {
                    try {
                        return ((decimal)(this[this.tableTranLinks.AmountColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'Amount\' in table \'TranLinks\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLinks.AmountColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public decimal Balance {
                get {
                    try {
                        return ((decimal)(this[this.tableTranLinks.BalanceColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'Balance\' in table \'TranLinks\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLinks.BalanceColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string LinkType {
                get {
                    try {
                        return ((string)(this[this.tableTranLinks.LinkTypeColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'LinkType\' in table \'TranLinks\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLinks.LinkTypeColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int NextLink {
                get {
                    try {
                        return ((int)(this[this.tableTranLinks.NextLinkColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("The value for column \'NextLink\' in table \'TranLinks\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLinks.NextLinkColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsKeyNull() {
                return this.IsNull(this.tableTranLinks.KeyColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetKeyNull() {
                this[this.tableTranLinks.KeyColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsTransactionTypeNull() {
                return this.IsNull(this.tableTranLinks.TransactionTypeColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetTransactionTypeNull() {
                this[this.tableTranLinks.TransactionTypeColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsDocumentFromNull() {
                return this.IsNull(this.tableTranLinks.DocumentFromColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetDocumentFromNull() {
                this[this.tableTranLinks.DocumentFromColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsTransactionTypeToNull() {
                return this.IsNull(this.tableTranLinks.TransactionTypeToColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetTransactionTypeToNull() {
                this[this.tableTranLinks.TransactionTypeToColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsDocumentToNull() {
                return this.IsNull(this.tableTranLinks.DocumentToColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetDocumentToNull() {
                this[this.tableTranLinks.DocumentToColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsDateNull() {
                return this.IsNull(this.tableTranLinks.DateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetDateNull() {
                this[this.tableTranLinks.DateColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAmountNull() {
                return this.IsNull(this.tableTranLinks.AmountColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAmountNull() {
                this[this.tableTranLinks.AmountColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsBalanceNull() {
                return this.IsNull(this.tableTranLinks.BalanceColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetBalanceNull() {
                this[this.tableTranLinks.BalanceColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsLinkTypeNull() {
                return this.IsNull(this.tableTranLinks.LinkTypeColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetLinkTypeNull() {
                this[this.tableTranLinks.LinkTypeColumn] = System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsNextLinkNull() {
                return this.IsNull(this.tableTranLinks.NextLinkColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetNextLinkNull() {
                this[this.tableTranLinks.NextLinkColumn] = System.Convert.DBNull;
            }
        }
        #endregion Nested type: TranLinksRow
        #region Nested type: TranDocsRowChangeEvent
        
        /// <summary>
        ///Row event argument class
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class TranDocsRowChangeEvent : EventArgs {
            
            private TranDocsRow eventRow;

            private DataRowAction eventAction;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public TranDocsRowChangeEvent(TranDocsRow row, DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public TranDocsRow Row {
                get {
                    return this.eventRow;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataRowAction Action {
                get {
                    return this.eventAction;
                }
            }
        }
        #endregion Nested type: TranDocsRowChangeEvent
        #region Nested type: TranLinesRowChangeEvent
        
        /// <summary>
        ///Row event argument class
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class TranLinesRowChangeEvent : EventArgs {
            
            private TranLinesRow eventRow;

            private DataRowAction eventAction;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public TranLinesRowChangeEvent(TranLinesRow row, DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public TranLinesRow Row {
                get {
                    return this.eventRow;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataRowAction Action {
                get {
                    return this.eventAction;
                }
            }
        }
        #endregion Nested type: TranLinesRowChangeEvent
        #region Nested type: TranLinksRowChangeEvent
        
        /// <summary>
        ///Row event argument class
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class TranLinksRowChangeEvent : EventArgs {
            
            private TranLinksRow eventRow;

            private DataRowAction eventAction;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public TranLinksRowChangeEvent(TranLinksRow row, DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public TranLinksRow Row {
                get {
                    return this.eventRow;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public DataRowAction Action {
                get {
                    return this.eventAction;
                }
            }
        }
        #endregion Nested type: TranLinksRowChangeEvent
        
        public delegate void TranDocsRowChangeEventHandler(object sender, TranDocsRowChangeEvent e);
        
        public delegate void TranLinesRowChangeEventHandler(object sender, TranLinesRowChangeEvent e);
        
        public delegate void TranLinksRowChangeEventHandler(object sender, TranLinksRowChangeEvent e);
    }
}

#pragma warning restore 1591
