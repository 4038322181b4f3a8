using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Runtime.Serialization;
using System.Security.Permissions;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema {
    [Serializable, DebuggerNonUserCode, DesignerCategory("code"), XmlSchemaProvider("GetTypedDataSetSchema"), ToolboxItem(true), XmlRoot("VendorCreditDataSet"), System.ComponentModel.Design.HelpKeyword("vs.data.DataSet"), GeneratedCode("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
    public class VendorCreditDataSet : DataSet, ITransactionDataSet{

        #region Fields

        private TranDocsDataTable tableTranDocs;
        private TranLinesDataTable tableTranLines;
        private TranLinksDataTable tableTranLinks;

        #endregion

        #region Properties

        public DataTable TranDocsTable {
            get { return TranDocs; }
        }
        public DataTable TranLinesTable {
            get { return TranLines; }
        }
        public DataTable TranLinksTable {
            get { return TranLinks;}
        }

        #endregion

        #region Constructors

        private SchemaSerializationMode _schemaSerializationMode = SchemaSerializationMode.IncludeSchema;
        [DebuggerNonUserCode]
        public VendorCreditDataSet() {
            this.BeginInit();
            this.InitClass();
            System.ComponentModel.CollectionChangeEventHandler schemaChangedHandler1 = new System.ComponentModel.CollectionChangeEventHandler(this.SchemaChanged);
            base.Tables.CollectionChanged += schemaChangedHandler1;
            base.Relations.CollectionChanged += schemaChangedHandler1;
            this.EndInit();
        }

        [DebuggerNonUserCode]
        protected VendorCreditDataSet(SerializationInfo info, StreamingContext context) : base(info, context, false) {
            System.ComponentModel.CollectionChangeEventHandler schemaChangedHandler;
            if (this.IsBinarySerialized(info, context)) {
                this.InitVars(false);
                schemaChangedHandler = new System.ComponentModel.CollectionChangeEventHandler(this.SchemaChanged);
                this.Tables.CollectionChanged += schemaChangedHandler;
                this.Relations.CollectionChanged += schemaChangedHandler;
                return;
            }
            string strSchema = ((string)(info.GetValue("XmlSchema", typeof(string))));
            SchemaSerializationMode mode = this.DetermineSchemaSerializationMode(info, context);
            if ((mode == SchemaSerializationMode.IncludeSchema)){
                DataSet ds = new DataSet();
                ds.ReadXmlSchema(new XmlTextReader(new System.IO.StringReader(strSchema)));
                if ((ds.Tables["TranDocs"] != null)){
                    base.Tables.Add(new TranDocsDataTable(ds.Tables["TranDocs"]));
                }
                if ((ds.Tables["TranLines"] != null)){
                    base.Tables.Add(new TranLinesDataTable(ds.Tables["TranLines"]));
                }
                if ((ds.Tables["TranLinks"] != null)){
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
            else{
                this.ReadXmlSchema(new XmlTextReader(new System.IO.StringReader(strSchema)));
            }
            this.GetSerializationData(info, context);
            System.ComponentModel.CollectionChangeEventHandler schemaChangedHandler1 = new System.ComponentModel.CollectionChangeEventHandler(this.SchemaChanged);
            this.Tables.CollectionChanged += schemaChangedHandler1;
            this.Relations.CollectionChanged += schemaChangedHandler1;
        }
            
        #endregion

        #region Public Methods

        [DebuggerNonUserCode, Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public TranDocsDataTable TranDocs {
            get {
                return this.tableTranDocs;
            }
        }
        [DebuggerNonUserCode, DesignerSerializationVisibility(DesignerSerializationVisibility.Content), Browsable(false)]
        public TranLinesDataTable TranLines {
            get {
                return this.tableTranLines;
            }
        }
        [DebuggerNonUserCode, DesignerSerializationVisibility(DesignerSerializationVisibility.Content), Browsable(false)]
        public TranLinksDataTable TranLinks {
            get {
                return this.tableTranLinks;
            }
        }
        [DebuggerNonUserCode, DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), Browsable(true)]
        public override SchemaSerializationMode SchemaSerializationMode {
            get {
                return this._schemaSerializationMode;
            }
            set {
                this._schemaSerializationMode = value;
            }
        }
        [DebuggerNonUserCode, DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public DataTableCollection Tables {
            get {
                return base.Tables;
            }
        }
        [DebuggerNonUserCode, DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public DataRelationCollection Relations {
            get {
                return base.Relations;
            }
        }
        [DebuggerNonUserCode]
        protected override void InitializeDerivedDataSet() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }
        [DebuggerNonUserCode]
        public override DataSet Clone() {
            VendorCreditDataSet cln = ((VendorCreditDataSet)(base.Clone()));
            cln.InitVars();
            cln.SchemaSerializationMode = this.SchemaSerializationMode;
            return cln;
        }
        [DebuggerNonUserCode]
        protected override bool ShouldSerializeTables() {
            return false;
        }
        [DebuggerNonUserCode]
        protected override bool ShouldSerializeRelations() {
            return false;
        }
        [DebuggerNonUserCode]
        protected override void ReadXmlSerializable(XmlReader reader) {
            if ((this.DetermineSchemaSerializationMode(reader) == System.Data.SchemaSerializationMode.IncludeSchema)){
                this.Reset();
                DataSet ds = new DataSet();
                ds.ReadXml(reader);
                if ((ds.Tables["TranDocs"] != null)){
                    base.Tables.Add(new TranDocsDataTable(ds.Tables["TranDocs"]));
                }
                if ((ds.Tables["TranLines"] != null)){
                    base.Tables.Add(new TranLinesDataTable(ds.Tables["TranLines"]));
                }
                if ((ds.Tables["TranLinks"] != null)){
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
            else{
                this.ReadXml(reader);
                this.InitVars();
            }
        }
        [DebuggerNonUserCode]
        protected override XmlSchema GetSchemaSerializable() {
            System.IO.MemoryStream stream = new System.IO.MemoryStream();
            this.WriteXmlSchema(new XmlTextWriter(stream, null));
            stream.Position = 0;
            return XmlSchema.Read(new XmlTextReader(stream), null);
        }
        [DebuggerNonUserCode]
        internal void InitVars() {
            this.InitVars(true);
        }
        [DebuggerNonUserCode]
        internal void InitVars(bool initTable) {
            this.tableTranDocs = ((TranDocsDataTable)(base.Tables["TranDocs"]));
            if ((initTable == true)){
                if ((this.tableTranDocs != null)){
                    this.tableTranDocs.InitVars();
                }
            }
            this.tableTranLines = ((TranLinesDataTable)(base.Tables["TranLines"]));
            if ((initTable == true)){
                if ((this.tableTranLines != null)){
                    this.tableTranLines.InitVars();
                }
            }
            this.tableTranLinks = ((TranLinksDataTable)(base.Tables["TranLinks"]));
            if ((initTable == true)){
                if ((this.tableTranLinks != null)){
                    this.tableTranLinks.InitVars();
                }
            }
        }
        [DebuggerNonUserCode]
        private void InitClass() {
            this.DataSetName = "VendorCreditDataSet";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/VendorCredit.xsd";
            this.EnforceConstraints = true;
            this.SchemaSerializationMode = SchemaSerializationMode.IncludeSchema;
            this.tableTranDocs = new TranDocsDataTable();
            base.Tables.Add(this.tableTranDocs);
            this.tableTranLines = new TranLinesDataTable();
            base.Tables.Add(this.tableTranLines);
            this.tableTranLinks = new TranLinksDataTable();
            base.Tables.Add(this.tableTranLinks);
        }
        [DebuggerNonUserCode]
        private bool ShouldSerializeTranDocs() {
            return false;
        }
        [DebuggerNonUserCode]
        private bool ShouldSerializeTranLines() {
            return false;
        }
        [DebuggerNonUserCode]
        private bool ShouldSerializeTranLinks() {
            return false;
        }
        [DebuggerNonUserCode]
        private void SchemaChanged(object sender, System.ComponentModel.CollectionChangeEventArgs e) {
            if ((e.Action == System.ComponentModel.CollectionChangeAction.Remove)){
                this.InitVars();
            }
        }
        [DebuggerNonUserCode]
        public static XmlSchemaComplexType GetTypedDataSetSchema(XmlSchemaSet xs) {
            VendorCreditDataSet ds = new VendorCreditDataSet();
            XmlSchemaComplexType type = new XmlSchemaComplexType();
            XmlSchemaSequence sequence = new XmlSchemaSequence();
            xs.Add(ds.GetSchemaSerializable());
            XmlSchemaAny any = new XmlSchemaAny();
            any.Namespace = ds.Namespace;
            sequence.Items.Add(any);
            type.Particle = sequence;
            return type;
        }
        #endregion

        #region Nested Types

        public delegate void TranDocsRowChangeEventHandler(object sender, TranDocsRowChangeEvent e);
        public delegate void TranLinesRowChangeEventHandler(object sender, TranLinesRowChangeEvent e);
        public delegate void TranLinksRowChangeEventHandler(object sender, TranLinksRowChangeEvent e);

        [Serializable, XmlSchemaProvider("GetTypedTableSchema"), GeneratedCode("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class TranDocsDataTable : DataTable, ITransDocTable, System.Collections.IEnumerable {

            #region Fields and Properties

            private DataColumn columnKey;
            private DataColumn columnDate;
            private DataColumn columnDocumentNumber;
            private DataColumn columnFirstTransaction;
            private DataColumn columnMemo;
            private DataColumn columnAddress1;
            private DataColumn columnAddress2;
            private DataColumn columnAddress3;
            private DataColumn columnAddress4;
            private DataColumn columnAddress5;
            private DataColumn columnCity;
            private DataColumn columnState;
            private DataColumn columnPostalCode;
            private DataColumn columnFirstLink;
            private DataColumn columnTransactionType;
            private DataColumn columnCurrency;

            public DataColumn KeyColumn {
                get { return columnKey; }
            }
             public DataColumn DateColumn {
                 get { return columnDate; }
            }
             public DataColumn DocumentNumberColumn {
                 get { return columnDocumentNumber; }
             }
             public DataColumn FirstTransactionColumn {
                 get { return columnFirstTransaction; }
             }
             public DataColumn MemoColumn {
                 get { return columnMemo; }
             }
             public DataColumn Address1Column {
                 get { return columnAddress1; }
             }
             public DataColumn Address2Column {
                 get { return columnAddress2; }
             }
             public DataColumn Address3Column {
                 get { return columnAddress3; }
             }
             public DataColumn Address4Column {
                 get { return columnAddress4; }
             }
             public DataColumn Address5Column {
                 get { return columnAddress5; }
             }
             public DataColumn CityColumn {
                 get { return columnCity; }
             }
             public DataColumn StateColumn {
                 get { return columnState; }
             }
             public DataColumn PostalCodeColumn {
                 get { return columnPostalCode; }
             }
             public DataColumn FirstLinkColumn {
                 get { return columnFirstLink; }
             }
             public DataColumn TransactionTypeColumn {
                 get { return columnTransactionType; }
             }
             public DataColumn CurrencyColumn {
                 get { return columnCurrency; }
             }

            [Browsable(false), DebuggerNonUserCode]
            public int Count {
                get { return this.Rows.Count; }
            }
            [DebuggerNonUserCode]
            public TranDocsRow this[int index] {
                get {
                    return ((TranDocsRow)(this.Rows[index]));
                }
            }

            #endregion

            #region Events

            public event VendorCreditDataSet.TranDocsRowChangeEventHandler TranDocsRowChanging;
            public event VendorCreditDataSet.TranDocsRowChangeEventHandler TranDocsRowChanged;
            public event VendorCreditDataSet.TranDocsRowChangeEventHandler TranDocsRowDeleting;
            public event VendorCreditDataSet.TranDocsRowChangeEventHandler TranDocsRowDeleted;

            #endregion

            #region Public Methods

            [DebuggerNonUserCode]
            public TranDocsDataTable() {
                this.TableName = "TranDocs";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }
            [DebuggerNonUserCode]
            internal TranDocsDataTable(DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)){
                    this.CaseSensitive = table.CaseSensitive;
                }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())){
                    this.Locale = table.Locale;
                }
                if ((table.Namespace != table.DataSet.Namespace)){
                    this.Namespace = table.Namespace;
                }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            [DebuggerNonUserCode]
            protected TranDocsDataTable(SerializationInfo info, StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            [DebuggerNonUserCode]
            public void AddTranDocsRow(TranDocsRow row) {
                this.Rows.Add(row);
            }
            [DebuggerNonUserCode]
            public TranDocsRow AddTranDocsRow(int Key, System.DateTime Date, string DocumentNumber, int FirstTransaction, string Memo, string Address1, string Address2, string Address3, string Address4, string Address5, string City, string State, string PostalCode, int FirstLink, string TransactionType, int Currency) {
                TranDocsRow rowTranDocsRow = ((TranDocsRow)(this.NewRow()));
                object[] columnValuesArray = new object[] {
                        Key,
                        Date,
                        DocumentNumber,
                        FirstTransaction,
                        Memo,
                        Address1,
                        Address2,
                        Address3,
                        Address4,
                        Address5,
                        City,
                        State,
                        PostalCode,
                        FirstLink,
                        TransactionType,
                        Currency};
                rowTranDocsRow.ItemArray = columnValuesArray;
                this.Rows.Add(rowTranDocsRow);
                return rowTranDocsRow;
            }
            [DebuggerNonUserCode]
            public virtual System.Collections.IEnumerator GetEnumerator() {
                return this.Rows.GetEnumerator();
            }

            [DebuggerNonUserCode]
            public override DataTable Clone() {
                TranDocsDataTable cln = ((TranDocsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            [DebuggerNonUserCode]
            protected override DataTable CreateInstance() {
                return new TranDocsDataTable();
            }

            [DebuggerNonUserCode]
            internal void InitVars() {
                this.columnKey = base.Columns["Key"];
                this.columnDate = base.Columns["Date"];
                this.columnDocumentNumber = base.Columns["DocumentNumber"];
                this.columnFirstTransaction = base.Columns["FirstTransaction"];
                this.columnMemo = base.Columns["Memo"];
                this.columnAddress1 = base.Columns["Address1"];
                this.columnAddress2 = base.Columns["Address2"];
                this.columnAddress3 = base.Columns["Address3"];
                this.columnAddress4 = base.Columns["Address4"];
                this.columnAddress5 = base.Columns["Address5"];
                this.columnCity = base.Columns["City"];
                this.columnState = base.Columns["State"];
                this.columnPostalCode = base.Columns["PostalCode"];
                this.columnFirstLink = base.Columns["FirstLink"];
                this.columnTransactionType = base.Columns["TransactionType"];
                this.columnCurrency = base.Columns["Currency"];
            }

            [DebuggerNonUserCode]
            private void InitClass() {
                this.columnKey = new DataColumn("Key", typeof(int), null, MappingType.Element);
                base.Columns.Add(this.columnKey);
                this.columnDate = new DataColumn("Date", typeof(System.DateTime), null, MappingType.Element);
                base.Columns.Add(this.columnDate);
                this.columnDocumentNumber = new DataColumn("DocumentNumber", typeof(string), null, MappingType.Element);
                base.Columns.Add(this.columnDocumentNumber);
                this.columnFirstTransaction = new DataColumn("FirstTransaction", typeof(int), null, MappingType.Element);
                base.Columns.Add(this.columnFirstTransaction);
                this.columnMemo = new DataColumn("Memo", typeof(string), null, MappingType.Element);
                base.Columns.Add(this.columnMemo);
                this.columnAddress1 = new DataColumn("Address1", typeof(string), null, MappingType.Element);
                base.Columns.Add(this.columnAddress1);
                this.columnAddress2 = new DataColumn("Address2", typeof(string), null, MappingType.Element);
                base.Columns.Add(this.columnAddress2);
                this.columnAddress3 = new DataColumn("Address3", typeof(string), null, MappingType.Element);
                base.Columns.Add(this.columnAddress3);
                this.columnAddress4 = new DataColumn("Address4", typeof(string), null, MappingType.Element);
                base.Columns.Add(this.columnAddress4);
                this.columnAddress5 = new DataColumn("Address5", typeof(string), null, MappingType.Element);
                base.Columns.Add(this.columnAddress5);
                this.columnCity = new DataColumn("City", typeof(string), null, MappingType.Element);
                base.Columns.Add(this.columnCity);
                this.columnState = new DataColumn("State", typeof(string), null, MappingType.Element);
                base.Columns.Add(this.columnState);
                this.columnPostalCode = new DataColumn("PostalCode", typeof(string), null, MappingType.Element);
                base.Columns.Add(this.columnPostalCode);
                this.columnFirstLink = new DataColumn("FirstLink", typeof(int), null, MappingType.Element);
                base.Columns.Add(this.columnFirstLink);
                this.columnTransactionType = new DataColumn("TransactionType", typeof(string), null, MappingType.Element);
                base.Columns.Add(this.columnTransactionType);
                this.columnCurrency = new DataColumn("Currency", typeof(int), null, MappingType.Element);
                base.Columns.Add(this.columnCurrency);
                this.columnKey.Caption = "nKey";
                this.columnDate.Caption = "dDate";
                this.columnDocumentNumber.Caption = "sDocNum";
                this.columnFirstTransaction.Caption = "kFirstTran";
                this.columnMemo.Caption = "sMemo";
                this.columnAddress1.Caption = "sAddr1";
                this.columnAddress2.Caption = "sAddr2";
                this.columnAddress3.Caption = "sAddr3";
                this.columnAddress4.Caption = "sAddr4";
                this.columnAddress5.Caption = "sAddr5";
                this.columnCity.Caption = "sCity";
                this.columnState.Caption = "sState";
                this.columnPostalCode.Caption = "sPostalCode";
                this.columnFirstLink.Caption = "kFirstLink";
                this.columnTransactionType.Caption = "sTranType";
                this.columnCurrency.Caption = "kCurrency";
            }

            [DebuggerNonUserCode]
            public TranDocsRow NewTranDocsRow() {
                return ((TranDocsRow)(this.NewRow()));
            }

            [DebuggerNonUserCode]
            protected override DataRow NewRowFromBuilder(DataRowBuilder builder) {
                return new TranDocsRow(builder);
            }

            [DebuggerNonUserCode]
            protected override System.Type GetRowType() {
                return typeof(TranDocsRow);
            }

            [DebuggerNonUserCode]
            protected override void OnRowChanged(DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.TranDocsRowChanged != null)){
                    this.TranDocsRowChanged(this, new TranDocsRowChangeEvent(((TranDocsRow)(e.Row)), e.Action));
                }
            }
            [DebuggerNonUserCode]
            protected override void OnRowChanging(DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.TranDocsRowChanging != null)){
                    this.TranDocsRowChanging(this, new TranDocsRowChangeEvent(((TranDocsRow)(e.Row)), e.Action));
                }
            }
            [DebuggerNonUserCode]
            protected override void OnRowDeleted(DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.TranDocsRowDeleted != null)){
                    this.TranDocsRowDeleted(this, new TranDocsRowChangeEvent(((TranDocsRow)(e.Row)), e.Action));
                }
            }
            [DebuggerNonUserCode]
            protected override void OnRowDeleting(DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.TranDocsRowDeleting != null)){
                    this.TranDocsRowDeleting(this, new TranDocsRowChangeEvent(((TranDocsRow)(e.Row)), e.Action));
                }
            }
            [DebuggerNonUserCode]
            public void RemoveTranDocsRow(TranDocsRow row) {
                this.Rows.Remove(row);
            }
            [DebuggerNonUserCode]
            public static XmlSchemaComplexType GetTypedTableSchema(XmlSchemaSet xs) {
                XmlSchemaComplexType type = new XmlSchemaComplexType();
                XmlSchemaSequence sequence = new XmlSchemaSequence();
                VendorCreditDataSet ds = new VendorCreditDataSet();
                xs.Add(ds.GetSchemaSerializable());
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
                return type;
            }

            #endregion
        }
        [GeneratedCode("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class TranDocsRowChangeEvent:EventArgs {

            #region Private Fields and Properties

            private TranDocsRow eventRow;

            private DataRowAction eventAction;

            #endregion

            #region Public Methods

            [DebuggerNonUserCode]
            public TranDocsRowChangeEvent(TranDocsRow row, DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            [DebuggerNonUserCode]
            public TranDocsRow Row {
                get {
                    return this.eventRow;
                }
            }
            [DebuggerNonUserCode]
            public DataRowAction Action {
                get {
                    return this.eventAction;
                }
            }

            #endregion
        }
        [GeneratedCode("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class TranLinesRowChangeEvent:EventArgs {


            #region Private Fields and Properties

            private TranLinesRow eventRow;
            private DataRowAction eventAction;
            [DebuggerNonUserCode]
            public TranLinesRow Row {
                get {
                    return this.eventRow;
                }
            }
            [DebuggerNonUserCode]
            public DataRowAction Action {
                get {
                    return this.eventAction;
                }
            }

            #endregion

            #region Public Methods

            [DebuggerNonUserCode]
            public TranLinesRowChangeEvent(TranLinesRow row, DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            #endregion
        }
        [GeneratedCode("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class TranLinksRowChangeEvent:EventArgs {

            #region Private Fields and Properties

            private TranLinksRow eventRow;

            private DataRowAction eventAction;

            [DebuggerNonUserCode]
            public TranLinksRow Row {
                get {
                    return this.eventRow;
                }
            }
            [DebuggerNonUserCode]
            public DataRowAction Action {
                get {
                    return this.eventAction;
                }
            }

            #endregion

            #region Public Methods

            [DebuggerNonUserCode]
            public TranLinksRowChangeEvent(TranLinksRow row, DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            #endregion
        }
        [Serializable, XmlSchemaProvider("GetTypedTableSchema"), GeneratedCode("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class TranLinesDataTable : DataTable, System.Collections.IEnumerable {


            #region Fields and Properties

            private DataColumn columnDate;
            private DataColumn columnDocumentNumber;
            private DataColumn columnKey;
            private DataColumn columnNextTransaction;
            private DataColumn columnDocumentMain;
            private DataColumn columnLine;
            private DataColumn columnAccount;
            private DataColumn columnAccountType;
            private DataColumn columnItem;
            private DataColumn columnItemType;
            private DataColumn columnDebitCOGS;
            private DataColumn columnAccountAsset;
            private DataColumn columnAccountCOGS;
            private DataColumn columnAmount;
            private DataColumn columnEntity;
            private DataColumn columnEntityType;
            private DataColumn columnItemCount;
            private DataColumn columnUnitPrice;
            private DataColumn columnBalanceDue;
            private DataColumn columnMemo;
            private DataColumn columnPaid;
            private DataColumn columnTransactionType;
            private DataColumn columnNetAmount;
            private DataColumn columnDocKey;
            private DataColumn columnEntity2;

            public DataColumn DateColumn {
                get { return columnDate; }
            }
             public DataColumn DocumentNumberColumn {
                 get { return columnDocumentNumber; }
             }
             public DataColumn KeyColumn {
                 get { return columnKey; }
             }
             public DataColumn NextTransactionColumn {
                 get { return columnNextTransaction; }
             }
             public DataColumn DocumentMainColumn {
                 get { return columnDocumentMain; }
             }
             public DataColumn LineColumn {
                 get { return columnLine; }
             }
             public DataColumn AccountColumn {
                 get { return columnAccount; }
             }
             public DataColumn AccountTypeColumn {
                 get { return columnAccountType; }
             }
             public DataColumn ItemColumn {
                 get { return columnItem; }
             }
             public DataColumn ItemTypeColumn {
                 get { return columnItemType; }
             }
             public DataColumn DebitCOGSColumn {
                 get { return columnDebitCOGS; }
             }
             public DataColumn AccountAssetColumn {
                 get { return columnAccountAsset; }
             }
             public DataColumn AccountCOGSColumn {
                 get { return columnAccountCOGS; }
             }
             public DataColumn AmountColumn {
                 get { return columnAmount; }
             }
             public DataColumn EntityColumn {
                 get { return columnEntity; }
             }
             public DataColumn EntityTypeColumn {
                 get { return columnEntityType; }
             }
             public DataColumn ItemCountColumn {
                 get { return columnItemCount; }
             }
             public DataColumn UnitPriceColumn {
                 get { return columnUnitPrice; }
             }
             public DataColumn BalanceDueColumn {
                 get { return columnBalanceDue; }
             }
             public DataColumn MemoColumn {
                 get { return columnMemo; }
             }
             public DataColumn PaidColumn {
                 get { return columnPaid; }
             }
             public DataColumn TransactionTypeColumn {
                 get { return columnTransactionType; }
             }
             public DataColumn NetAmountColumn {
                 get { return columnNetAmount; }
             }
             public DataColumn DocKeyColumn {
                 get { return columnDocKey; }
             }
             public DataColumn Entity2Column {
                 get { return columnEntity2; }
             }

            [Browsable(false), DebuggerNonUserCode]
            public int Count {
                get { return this.Rows.Count; }
            }
             [DebuggerNonUserCode]
            public TranLinesRow this[int index] {
                get {
                    return ((TranLinesRow)(this.Rows[index]));
                }
            }

            #endregion

            #region Events

            public event VendorCreditDataSet.TranLinesRowChangeEventHandler TranLinesRowChanging;
            public event VendorCreditDataSet.TranLinesRowChangeEventHandler TranLinesRowChanged;
            public event VendorCreditDataSet.TranLinesRowChangeEventHandler TranLinesRowDeleting;
            public event VendorCreditDataSet.TranLinesRowChangeEventHandler TranLinesRowDeleted;

            #endregion

            #region Public Methods

            [DebuggerNonUserCode]
            public TranLinesDataTable() {
                this.TableName = "TranLines";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }


            [DebuggerNonUserCode]
            internal TranLinesDataTable(System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)){
                    this.CaseSensitive = table.CaseSensitive;
                }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())){
                    this.Locale = table.Locale;
                }
                if ((table.Namespace != table.DataSet.Namespace)){
                    this.Namespace = table.Namespace;
                }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            [DebuggerNonUserCode]
            protected TranLinesDataTable(SerializationInfo info, StreamingContext context) : base(info, context) {
                this.InitVars();
            }

            [DebuggerNonUserCode]
            public void AddTranLinesRow(TranLinesRow row) {
                this.Rows.Add(row);
            }
            [DebuggerNonUserCode]
            public TranLinesRow AddTranLinesRow(System.DateTime Date, string DocumentNumber, int Key, int NextTransaction, string DocumentMain, uint Line, uint Account, string AccountType, uint Item, string ItemType, decimal DebitCOGS, int AccountAsset, int AccountCOGS, decimal Amount, uint Entity, string EntityType, decimal ItemCount, string UnitPrice, decimal BalanceDue, string Memo, string Paid, string TransactionType, decimal NetAmount, int DocKey, int Entity2) {
                TranLinesRow rowTranLinesRow = ((TranLinesRow)(this.NewRow()));
                object[] columnValuesArray = new object[] {Date, DocumentNumber, Key, NextTransaction, DocumentMain, Line, Account, AccountType, Item, ItemType, DebitCOGS, AccountAsset, AccountCOGS, Amount, Entity, EntityType, ItemCount, UnitPrice, BalanceDue, Memo, Paid, TransactionType, NetAmount, DocKey, Entity2};
                rowTranLinesRow.ItemArray = columnValuesArray;
                this.Rows.Add(rowTranLinesRow);
                return rowTranLinesRow;
            }
            [DebuggerNonUserCode]
            public virtual System.Collections.IEnumerator GetEnumerator() {
                return this.Rows.GetEnumerator();
            }

            [DebuggerNonUserCode]
            public override System.Data.DataTable Clone() {
                TranLinesDataTable cln = ((TranLinesDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            [DebuggerNonUserCode]
            protected override System.Data.DataTable CreateInstance() {
                return new TranLinesDataTable();
            }

            [DebuggerNonUserCode]
            internal void InitVars() {
                this.columnDate = base.Columns["Date"];
                this.columnDocumentNumber = base.Columns["DocumentNumber"];
                this.columnKey = base.Columns["Key"];
                this.columnNextTransaction = base.Columns["NextTransaction"];
                this.columnDocumentMain = base.Columns["DocumentMain"];
                this.columnLine = base.Columns["Line"];
                this.columnAccount = base.Columns["Account"];
                this.columnAccountType = base.Columns["AccountType"];
                this.columnItem = base.Columns["Item"];
                this.columnItemType = base.Columns["ItemType"];
                this.columnDebitCOGS = base.Columns["DebitCOGS"];
                this.columnAccountAsset = base.Columns["AccountAsset"];
                this.columnAccountCOGS = base.Columns["AccountCOGS"];
                this.columnAmount = base.Columns["Amount"];
                this.columnEntity = base.Columns["Entity"];
                this.columnEntityType = base.Columns["EntityType"];
                this.columnItemCount = base.Columns["ItemCount"];
                this.columnUnitPrice = base.Columns["UnitPrice"];
                this.columnBalanceDue = base.Columns["BalanceDue"];
                this.columnMemo = base.Columns["Memo"];
                this.columnPaid = base.Columns["Paid"];
                this.columnTransactionType = base.Columns["TransactionType"];
                this.columnNetAmount = base.Columns["NetAmount"];
                this.columnDocKey = base.Columns["DocKey"];
                this.columnEntity2 = base.Columns["Entity2"];
            }

            [DebuggerNonUserCode]
            private void InitClass() {
                this.columnDate = new DataColumn("Date", typeof(System.DateTime), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnDate);
                this.columnDocumentNumber = new DataColumn("DocumentNumber", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnDocumentNumber);
                this.columnKey = new DataColumn("Key", typeof(int), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnKey);
                this.columnNextTransaction = new DataColumn("NextTransaction", typeof(int), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnNextTransaction);
                this.columnDocumentMain = new DataColumn("DocumentMain", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnDocumentMain);
                this.columnLine = new DataColumn("Line", typeof(uint), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnLine);
                this.columnAccount = new DataColumn("Account", typeof(uint), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnAccount);
                this.columnAccountType = new DataColumn("AccountType", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnAccountType);
                this.columnItem = new DataColumn("Item", typeof(uint), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnItem);
                this.columnItemType = new DataColumn("ItemType", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnItemType);
                this.columnDebitCOGS = new DataColumn("DebitCOGS", typeof(decimal), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnDebitCOGS);
                this.columnAccountAsset = new DataColumn("AccountAsset", typeof(int), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnAccountAsset);
                this.columnAccountCOGS = new DataColumn("AccountCOGS", typeof(int), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnAccountCOGS);
                this.columnAmount = new DataColumn("Amount", typeof(decimal), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnAmount);
                this.columnEntity = new DataColumn("Entity", typeof(uint), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnEntity);
                this.columnEntityType = new DataColumn("EntityType", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnEntityType);
                this.columnItemCount = new DataColumn("ItemCount", typeof(decimal), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnItemCount);
                this.columnUnitPrice = new DataColumn("UnitPrice", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnUnitPrice);
                this.columnBalanceDue = new DataColumn("BalanceDue", typeof(decimal), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnBalanceDue);
                this.columnMemo = new DataColumn("Memo", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnMemo);
                this.columnPaid = new DataColumn("Paid", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnPaid);
                this.columnTransactionType = new DataColumn("TransactionType", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnTransactionType);
                this.columnNetAmount = new DataColumn("NetAmount", typeof(decimal), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnNetAmount);
                this.columnDocKey = new DataColumn("DocKey", typeof(int), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnDocKey);
                this.columnEntity2 = new DataColumn("Entity2", typeof(int), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnEntity2);
                this.columnDate.Caption = "dDate";
                this.columnDocumentNumber.Caption = "sDocNum";
                this.columnKey.Caption = "nKey";
                this.columnNextTransaction.Caption = "kNextTran";
                this.columnDocumentMain.Caption = "bDocMain";
                this.columnLine.Caption = "nLine";
                this.columnAccount.Caption = "kAcct";
                this.columnAccountType.Caption = "sAcctType";
                this.columnItem.Caption = "kItem";
                this.columnItemType.Caption = "sItemType";
                this.columnDebitCOGS.Caption = "mDebitCOGS";
                this.columnAccountAsset.Caption = "kAcctAsset";
                this.columnAccountCOGS.Caption = "kAcctCOGS";
                this.columnAmount.Caption = "mAmount";
                this.columnEntity.Caption = "kEntity";
                this.columnEntityType.Caption = "sEntityType";
                this.columnItemCount.Caption = "rItemCount";
                this.columnUnitPrice.Caption = "rUnitPrice";
                this.columnBalanceDue.Caption = "mBalanceDue";
                this.columnMemo.Caption = "sMemo";
                this.columnPaid.Caption = "bPaid";
                this.columnTransactionType.Caption = "sTranType";
                this.columnNetAmount.Caption = "mNetAmount";
                this.columnDocKey.Caption = "kDoc";
                this.columnEntity2.Caption = "kEntity2";
            }

            [DebuggerNonUserCode]
            public TranLinesRow NewTranLinesRow() {
                return ((TranLinesRow)(this.NewRow()));
            }

            [DebuggerNonUserCode]
            protected override System.Data.DataRow NewRowFromBuilder(System.Data.DataRowBuilder builder) {
                return new TranLinesRow(builder);
            }

            [DebuggerNonUserCode]
            protected override System.Type GetRowType() {
                return typeof(TranLinesRow);
            }

            [DebuggerNonUserCode]
            protected override void OnRowChanged(DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.TranLinesRowChanged != null)){
                    this.TranLinesRowChanged(this, new TranLinesRowChangeEvent(((TranLinesRow)(e.Row)), e.Action));
                }
            }

            [DebuggerNonUserCode]
            protected override void OnRowChanging(DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.TranLinesRowChanging != null)){
                    this.TranLinesRowChanging(this, new TranLinesRowChangeEvent(((TranLinesRow)(e.Row)), e.Action));
                }
            }

            [DebuggerNonUserCode]
            protected override void OnRowDeleted(DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.TranLinesRowDeleted != null)){
                    this.TranLinesRowDeleted(this, new TranLinesRowChangeEvent(((TranLinesRow)(e.Row)), e.Action));
                }
            }

            [DebuggerNonUserCode]
            protected override void OnRowDeleting(DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.TranLinesRowDeleting != null)){
                    this.TranLinesRowDeleting(this, new TranLinesRowChangeEvent(((TranLinesRow)(e.Row)), e.Action));
                }
            }

            [DebuggerNonUserCode]
            public void RemoveTranLinesRow(TranLinesRow row) {
                this.Rows.Remove(row);
            }

            [DebuggerNonUserCode]
            public static XmlSchemaComplexType GetTypedTableSchema(XmlSchemaSet xs) {
                XmlSchemaComplexType type = new XmlSchemaComplexType();
                XmlSchemaSequence sequence = new XmlSchemaSequence();
                VendorCreditDataSet ds = new VendorCreditDataSet();
                xs.Add(ds.GetSchemaSerializable());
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
                return type;
            }

            #endregion
        }
        [Serializable, XmlSchemaProvider("GetTypedTableSchema"), GeneratedCode("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class TranLinksDataTable : DataTable, System.Collections.IEnumerable {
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

            public DataColumn KeyColumn {
                get { return columnKey; }
            }
             public DataColumn TransactionTypeColumn {
                 get { return columnTransactionType; }
             }
             public DataColumn DocumentFromColumn {
                 get { return columnDocumentFrom; }
             }
             public DataColumn TransactionTypeToColumn {
                 get { return columnTransactionTypeTo; }
             }
             public DataColumn DocumentToColumn {
                 get { return columnDocumentTo; }
             }
             public DataColumn DateColumn {
                 get { return columnDate; }
             }
             public DataColumn AmountColumn {
                 get { return columnAmount; }
             }
             public DataColumn BalanceColumn {
                 get { return columnBalance; }
             }
             public DataColumn LinkTypeColumn {
                 get { return columnLinkType; }
             }
             public DataColumn NextLinkColumn {
                 get { return columnNextLink; }
             }

            [Browsable(false), DebuggerNonUserCode]
            public int Count {
                get { return this.Rows.Count; }
            }
            [DebuggerNonUserCode]
             public TranLinksRow this[int index] {
                get {
                    return ((TranLinksRow)(this.Rows[index]));
                }
            }

            #region Events

            public event VendorCreditDataSet.TranLinksRowChangeEventHandler TranLinksRowChanging;
            public event VendorCreditDataSet.TranLinksRowChangeEventHandler TranLinksRowChanged;
            public event VendorCreditDataSet.TranLinksRowChangeEventHandler TranLinksRowDeleting;
            public event VendorCreditDataSet.TranLinksRowChangeEventHandler TranLinksRowDeleted;

            #endregion

            #region Constructors

            [DebuggerNonUserCode]
            public TranLinksDataTable() {
                this.TableName = "TranLinks";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            [DebuggerNonUserCode]
            internal TranLinksDataTable(DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)){
                    this.CaseSensitive = table.CaseSensitive;
                }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())){
                    this.Locale = table.Locale;
                }
                if ((table.Namespace != table.DataSet.Namespace)){
                    this.Namespace = table.Namespace;
                }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }

            [DebuggerNonUserCode]
            protected TranLinksDataTable(SerializationInfo info, StreamingContext context) : base(info, context) {
                this.InitVars();
            }
            #endregion

            #region Public Methods
            [DebuggerNonUserCode]
            public void AddTranLinksRow(TranLinksRow row) {
                this.Rows.Add(row);
            }
            [DebuggerNonUserCode]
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
            [DebuggerNonUserCode]
            public virtual System.Collections.IEnumerator GetEnumerator() {
                return this.Rows.GetEnumerator();
            }

            [DebuggerNonUserCode]
            public override System.Data.DataTable Clone() {
                TranLinksDataTable cln = ((TranLinksDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            [DebuggerNonUserCode]
            protected override System.Data.DataTable CreateInstance() {
                return new TranLinksDataTable();
            }

            [DebuggerNonUserCode]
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
            [DebuggerNonUserCode]
            private void InitClass() {
                this.columnKey = new DataColumn("Key", typeof(int), null, MappingType.Element);
                base.Columns.Add(this.columnKey);
                this.columnTransactionType = new DataColumn("TransactionType", typeof(string), null, MappingType.Element);
                base.Columns.Add(this.columnTransactionType);
                this.columnDocumentFrom = new DataColumn("DocumentFrom", typeof(int), null, MappingType.Element);
                base.Columns.Add(this.columnDocumentFrom);
                this.columnTransactionTypeTo = new DataColumn("TransactionTypeTo", typeof(string), null, MappingType.Element);
                base.Columns.Add(this.columnTransactionTypeTo);
                this.columnDocumentTo = new DataColumn("DocumentTo", typeof(int), null, MappingType.Element);
                base.Columns.Add(this.columnDocumentTo);
                this.columnDate = new DataColumn("Date", typeof(System.DateTime), null, MappingType.Element);
                base.Columns.Add(this.columnDate);
                this.columnAmount = new DataColumn("Amount", typeof(decimal), null, MappingType.Element);
                base.Columns.Add(this.columnAmount);
                this.columnBalance = new DataColumn("Balance", typeof(decimal), null, MappingType.Element);
                base.Columns.Add(this.columnBalance);
                this.columnLinkType = new DataColumn("LinkType", typeof(string), null, MappingType.Element);
                base.Columns.Add(this.columnLinkType);
                this.columnNextLink = new DataColumn("NextLink", typeof(int), null, MappingType.Element);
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
            [DebuggerNonUserCode]
            public TranLinksRow NewTranLinksRow() {
                return ((TranLinksRow)(this.NewRow()));
            }
            [DebuggerNonUserCode]
            protected override System.Data.DataRow NewRowFromBuilder(System.Data.DataRowBuilder builder) {
                return new TranLinksRow(builder);
            }
            [DebuggerNonUserCode]
            protected override System.Type GetRowType() {
                return typeof(TranLinksRow);
            }
            [DebuggerNonUserCode]
            protected override void OnRowChanged(DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.TranLinksRowChanged != null)){
                    this.TranLinksRowChanged(this, new TranLinksRowChangeEvent(((TranLinksRow)(e.Row)), e.Action));
                }
            }
            [DebuggerNonUserCode]
            protected override void OnRowChanging(DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.TranLinksRowChanging != null)){
                    this.TranLinksRowChanging(this, new TranLinksRowChangeEvent(((TranLinksRow)(e.Row)), e.Action));
                }
            }
            [DebuggerNonUserCode]
            protected override void OnRowDeleted(DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.TranLinksRowDeleted != null)){
                    this.TranLinksRowDeleted(this, new TranLinksRowChangeEvent(((TranLinksRow)(e.Row)), e.Action));
                }
            }
            [DebuggerNonUserCode]
            protected override void OnRowDeleting(DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.TranLinksRowDeleting != null)){
                    this.TranLinksRowDeleting(this, new TranLinksRowChangeEvent(((TranLinksRow)(e.Row)), e.Action));
                }
            }
            [DebuggerNonUserCode]
            public void RemoveTranLinksRow(TranLinksRow row) {
                this.Rows.Remove(row);
            }
            [DebuggerNonUserCode]
            public static XmlSchemaComplexType GetTypedTableSchema(XmlSchemaSet xs) {
                XmlSchemaComplexType type = new XmlSchemaComplexType();
                XmlSchemaSequence sequence = new XmlSchemaSequence();
                VendorCreditDataSet ds = new VendorCreditDataSet();
                xs.Add(ds.GetSchemaSerializable());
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
                return type;
            }
            #endregion

        }
        
        [GeneratedCode("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class TranDocsRow:DataRow, ITransDocRow {
            private TranDocsDataTable tableTranDocs;
            
            [DebuggerNonUserCode]
            public int Key {
                get {
                    try {
                        return ((int)(this[this.tableTranDocs.KeyColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'Key\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.KeyColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public System.DateTime Date {
                get {
                    try {
                        return ((System.DateTime)(this[this.tableTranDocs.DateColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'Date\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.DateColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public string DocumentNumber {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.DocumentNumberColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'DocumentNumber\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.DocumentNumberColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public int FirstTransaction {
                get {
                    try {
                        return ((int)(this[this.tableTranDocs.FirstTransactionColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'FirstTransaction\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.FirstTransactionColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public string Memo {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.MemoColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'Memo\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.MemoColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public string Address1 {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.Address1Column]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'Address1\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.Address1Column] = value;
                }
            }
            [DebuggerNonUserCode]
             public string Address2 {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.Address2Column]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'Address2\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.Address2Column] = value;
                }
            }
            [DebuggerNonUserCode]
             public string Address3 {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.Address3Column]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'Address3\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.Address3Column] = value;
                }
            }
            [DebuggerNonUserCode]
             public string Address4 {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.Address4Column]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'Address4\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.Address4Column] = value;
                }
            }
            [DebuggerNonUserCode]
             public string Address5 {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.Address5Column]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'Address5\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.Address5Column] = value;
                }
            }
            [DebuggerNonUserCode]
             public string City {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.CityColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'City\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.CityColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public string State {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.StateColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'State\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.StateColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public string PostalCode {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.PostalCodeColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'PostalCode\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.PostalCodeColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public int FirstLink {
                get {
                    try {
                        return ((int)(this[this.tableTranDocs.FirstLinkColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'FirstLink\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.FirstLinkColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public string TransactionType {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.TransactionTypeColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'TransactionType\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.TransactionTypeColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public int Currency {
                get {
                    try {
                        return ((int)(this[this.tableTranDocs.CurrencyColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'Currency\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.CurrencyColumn] = value;
                }
            }

            [DebuggerNonUserCode]
            internal TranDocsRow(DataRowBuilder rb) : base(rb) {
                this.tableTranDocs = ((TranDocsDataTable)(this.Table));
            }
            [DebuggerNonUserCode]
             public bool IsKeyNull() {
                return this.IsNull(this.tableTranDocs.KeyColumn);
            }
            [DebuggerNonUserCode]
             public void SetKeyNull() {
                this[this.tableTranDocs.KeyColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsDateNull() {
                return this.IsNull(this.tableTranDocs.DateColumn);
            }
            [DebuggerNonUserCode]
             public void SetDateNull() {
                this[this.tableTranDocs.DateColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsDocumentNumberNull() {
                return this.IsNull(this.tableTranDocs.DocumentNumberColumn);
            }
            [DebuggerNonUserCode]
             public void SetDocumentNumberNull() {
                this[this.tableTranDocs.DocumentNumberColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsFirstTransactionNull() {
                return this.IsNull(this.tableTranDocs.FirstTransactionColumn);
            }
            [DebuggerNonUserCode]
             public void SetFirstTransactionNull() {
                this[this.tableTranDocs.FirstTransactionColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsMemoNull() {
                return this.IsNull(this.tableTranDocs.MemoColumn);
            }
            [DebuggerNonUserCode]
             public void SetMemoNull() {
                this[this.tableTranDocs.MemoColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsAddress1Null() {
                return this.IsNull(this.tableTranDocs.Address1Column);
            }
            [DebuggerNonUserCode]
             public void SetAddress1Null() {
                this[this.tableTranDocs.Address1Column] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsAddress2Null() {
                return this.IsNull(this.tableTranDocs.Address2Column);
            }
            [DebuggerNonUserCode]
             public void SetAddress2Null() {
                this[this.tableTranDocs.Address2Column] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsAddress3Null() {
                return this.IsNull(this.tableTranDocs.Address3Column);
            }
            [DebuggerNonUserCode]
             public void SetAddress3Null() {
                this[this.tableTranDocs.Address3Column] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsAddress4Null() {
                return this.IsNull(this.tableTranDocs.Address4Column);
            }
            [DebuggerNonUserCode]
             public void SetAddress4Null() {
                this[this.tableTranDocs.Address4Column] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsAddress5Null() {
                return this.IsNull(this.tableTranDocs.Address5Column);
            }
            [DebuggerNonUserCode]
             public void SetAddress5Null() {
                this[this.tableTranDocs.Address5Column] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsCityNull() {
                return this.IsNull(this.tableTranDocs.CityColumn);
            }
            [DebuggerNonUserCode]
             public void SetCityNull() {
                this[this.tableTranDocs.CityColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsStateNull() {
                return this.IsNull(this.tableTranDocs.StateColumn);
            }
            [DebuggerNonUserCode]
             public void SetStateNull() {
                this[this.tableTranDocs.StateColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsPostalCodeNull() {
                return this.IsNull(this.tableTranDocs.PostalCodeColumn);
            }
            [DebuggerNonUserCode]
             public void SetPostalCodeNull() {
                this[this.tableTranDocs.PostalCodeColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsFirstLinkNull() {
                return this.IsNull(this.tableTranDocs.FirstLinkColumn);
            }
            [DebuggerNonUserCode]
             public void SetFirstLinkNull() {
                this[this.tableTranDocs.FirstLinkColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsTransactionTypeNull() {
                return this.IsNull(this.tableTranDocs.TransactionTypeColumn);
            }
            [DebuggerNonUserCode]
             public void SetTransactionTypeNull() {
                this[this.tableTranDocs.TransactionTypeColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsCurrencyNull() {
                return this.IsNull(this.tableTranDocs.CurrencyColumn);
            }
            [DebuggerNonUserCode]
             public void SetCurrencyNull() {
                this[this.tableTranDocs.CurrencyColumn] = System.Convert.DBNull;
            }
        }
        
        [GeneratedCode("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class TranLinesRow:DataRow, ITransLinesRow {
            private TranLinesDataTable tableTranLines;
            
            [DebuggerNonUserCode]
             public System.DateTime Date {
                get {
                    try {
                        return ((System.DateTime)(this[this.tableTranLines.DateColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'Date\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.DateColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public string DocumentNumber {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.DocumentNumberColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'DocumentNumber\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.DocumentNumberColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public int Key {
                get {
                    try {
                        return ((int)(this[this.tableTranLines.KeyColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'Key\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.KeyColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public int NextTransaction {
                get {
                    try {
                        return ((int)(this[this.tableTranLines.NextTransactionColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'NextTransaction\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.NextTransactionColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public string DocumentMain {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.DocumentMainColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'DocumentMain\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.DocumentMainColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public uint Line {
                get {
                    try {
                        return ((uint)(this[this.tableTranLines.LineColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'Line\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.LineColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public uint Account {
                get {
                    try {
                        return ((uint)(this[this.tableTranLines.AccountColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'Account\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.AccountColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public string AccountType {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.AccountTypeColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'AccountType\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.AccountTypeColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public uint Item {
                get {
                    try {
                        return ((uint)(this[this.tableTranLines.ItemColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'Item\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.ItemColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public string ItemType {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.ItemTypeColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'ItemType\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.ItemTypeColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public decimal DebitCOGS {
                get {
                    try {
                        return ((decimal)(this[this.tableTranLines.DebitCOGSColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'DebitCOGS\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.DebitCOGSColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public int AccountAsset {
                get {
                    try {
                        return ((int)(this[this.tableTranLines.AccountAssetColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'AccountAsset\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.AccountAssetColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public int AccountCOGS {
                get {
                    try {
                        return ((int)(this[this.tableTranLines.AccountCOGSColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'AccountCOGS\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.AccountCOGSColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public decimal Amount {
                get {
                    try {
                        return ((decimal)(this[this.tableTranLines.AmountColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'Amount\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.AmountColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public uint Entity {
                get {
                    try {
                        return ((uint)(this[this.tableTranLines.EntityColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'Entity\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.EntityColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public string EntityType {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.EntityTypeColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'EntityType\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.EntityTypeColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public decimal ItemCount {
                get {
                    try {
                        return ((decimal)(this[this.tableTranLines.ItemCountColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'ItemCount\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.ItemCountColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public string UnitPrice {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.UnitPriceColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'UnitPrice\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.UnitPriceColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public decimal BalanceDue {
                get {
                    try {
                        return ((decimal)(this[this.tableTranLines.BalanceDueColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'BalanceDue\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.BalanceDueColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public string Memo {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.MemoColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'Memo\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.MemoColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public string Paid {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.PaidColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'Paid\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.PaidColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public string TransactionType {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.TransactionTypeColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'TransactionType\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.TransactionTypeColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public decimal NetAmount {
                get {
                    try {
                        return ((decimal)(this[this.tableTranLines.NetAmountColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'NetAmount\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.NetAmountColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public int DocKey {
                get {
                    try {
                        return ((int)(this[this.tableTranLines.DocKeyColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'DocKey\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.DocKeyColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public int Entity2 {
                get {
                    try {
                        return ((int)(this[this.tableTranLines.Entity2Column]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'Entity2\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.Entity2Column] = value;
                }
            }

            [DebuggerNonUserCode]
            internal TranLinesRow(DataRowBuilder rb) : base(rb) {
                this.tableTranLines = ((TranLinesDataTable)(this.Table));
            }
            [DebuggerNonUserCode]
             public bool IsDateNull() {
                return this.IsNull(this.tableTranLines.DateColumn);
            }
            [DebuggerNonUserCode]
             public void SetDateNull() {
                this[this.tableTranLines.DateColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsDocumentNumberNull() {
                return this.IsNull(this.tableTranLines.DocumentNumberColumn);
            }
            [DebuggerNonUserCode]
             public void SetDocumentNumberNull() {
                this[this.tableTranLines.DocumentNumberColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsKeyNull() {
                return this.IsNull(this.tableTranLines.KeyColumn);
            }
            [DebuggerNonUserCode]
             public void SetKeyNull() {
                this[this.tableTranLines.KeyColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsNextTransactionNull() {
                return this.IsNull(this.tableTranLines.NextTransactionColumn);
            }
            [DebuggerNonUserCode]
             public void SetNextTransactionNull() {
                this[this.tableTranLines.NextTransactionColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsDocumentMainNull() {
                return this.IsNull(this.tableTranLines.DocumentMainColumn);
            }
            [DebuggerNonUserCode]
             public void SetDocumentMainNull() {
                this[this.tableTranLines.DocumentMainColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsLineNull() {
                return this.IsNull(this.tableTranLines.LineColumn);
            }
            [DebuggerNonUserCode]
             public void SetLineNull() {
                this[this.tableTranLines.LineColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsAccountNull() {
                return this.IsNull(this.tableTranLines.AccountColumn);
            }
            [DebuggerNonUserCode]
             public void SetAccountNull() {
                this[this.tableTranLines.AccountColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsAccountTypeNull() {
                return this.IsNull(this.tableTranLines.AccountTypeColumn);
            }
            [DebuggerNonUserCode]
             public void SetAccountTypeNull() {
                this[this.tableTranLines.AccountTypeColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsItemNull() {
                return this.IsNull(this.tableTranLines.ItemColumn);
            }
            [DebuggerNonUserCode]
             public void SetItemNull() {
                this[this.tableTranLines.ItemColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsItemTypeNull() {
                return this.IsNull(this.tableTranLines.ItemTypeColumn);
            }
            [DebuggerNonUserCode]
             public void SetItemTypeNull() {
                this[this.tableTranLines.ItemTypeColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsDebitCOGSNull() {
                return this.IsNull(this.tableTranLines.DebitCOGSColumn);
            }
            [DebuggerNonUserCode]
             public void SetDebitCOGSNull() {
                this[this.tableTranLines.DebitCOGSColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsAccountAssetNull() {
                return this.IsNull(this.tableTranLines.AccountAssetColumn);
            }
            [DebuggerNonUserCode]
             public void SetAccountAssetNull() {
                this[this.tableTranLines.AccountAssetColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsAccountCOGSNull() {
                return this.IsNull(this.tableTranLines.AccountCOGSColumn);
            }
            [DebuggerNonUserCode]
             public void SetAccountCOGSNull() {
                this[this.tableTranLines.AccountCOGSColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsAmountNull() {
                return this.IsNull(this.tableTranLines.AmountColumn);
            }
            [DebuggerNonUserCode]
             public void SetAmountNull() {
                this[this.tableTranLines.AmountColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsEntityNull() {
                return this.IsNull(this.tableTranLines.EntityColumn);
            }
            [DebuggerNonUserCode]
             public void SetEntityNull() {
                this[this.tableTranLines.EntityColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsEntityTypeNull() {
                return this.IsNull(this.tableTranLines.EntityTypeColumn);
            }
            [DebuggerNonUserCode]
             public void SetEntityTypeNull() {
                this[this.tableTranLines.EntityTypeColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsItemCountNull() {
                return this.IsNull(this.tableTranLines.ItemCountColumn);
            }
            [DebuggerNonUserCode]
             public void SetItemCountNull() {
                this[this.tableTranLines.ItemCountColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsUnitPriceNull() {
                return this.IsNull(this.tableTranLines.UnitPriceColumn);
            }
            [DebuggerNonUserCode]
             public void SetUnitPriceNull() {
                this[this.tableTranLines.UnitPriceColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsBalanceDueNull() {
                return this.IsNull(this.tableTranLines.BalanceDueColumn);
            }
            [DebuggerNonUserCode]
             public void SetBalanceDueNull() {
                this[this.tableTranLines.BalanceDueColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsMemoNull() {
                return this.IsNull(this.tableTranLines.MemoColumn);
            }
            [DebuggerNonUserCode]
             public void SetMemoNull() {
                this[this.tableTranLines.MemoColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsPaidNull() {
                return this.IsNull(this.tableTranLines.PaidColumn);
            }
            [DebuggerNonUserCode]
             public void SetPaidNull() {
                this[this.tableTranLines.PaidColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsTransactionTypeNull() {
                return this.IsNull(this.tableTranLines.TransactionTypeColumn);
            }
            [DebuggerNonUserCode]
             public void SetTransactionTypeNull() {
                this[this.tableTranLines.TransactionTypeColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsNetAmountNull() {
                return this.IsNull(this.tableTranLines.NetAmountColumn);
            }
            [DebuggerNonUserCode]
             public void SetNetAmountNull() {
                this[this.tableTranLines.NetAmountColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsDocKeyNull() {
                return this.IsNull(this.tableTranLines.DocKeyColumn);
            }
            [DebuggerNonUserCode]
             public void SetDocKeyNull() {
                this[this.tableTranLines.DocKeyColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsEntity2Null() {
                return this.IsNull(this.tableTranLines.Entity2Column);
            }
            [DebuggerNonUserCode]
             public void SetEntity2Null() {
                this[this.tableTranLines.Entity2Column] = System.Convert.DBNull;
            }
        }
        
        [GeneratedCode("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public class TranLinksRow:DataRow, ITransLinkRow {
            private TranLinksDataTable tableTranLinks;

            [DebuggerNonUserCode]
             public int Key {
                get {
                    try {
                        return ((int)(this[this.tableTranLinks.KeyColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'Key\' in table \'TranLinks\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLinks.KeyColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public string TransactionType {
                get {
                    try {
                        return ((string)(this[this.tableTranLinks.TransactionTypeColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'TransactionType\' in table \'TranLinks\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLinks.TransactionTypeColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public int DocumentFrom {
                get {
                    try {
                        return ((int)(this[this.tableTranLinks.DocumentFromColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'DocumentFrom\' in table \'TranLinks\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLinks.DocumentFromColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public string TransactionTypeTo {
                get {
                    try {
                        return ((string)(this[this.tableTranLinks.TransactionTypeToColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'TransactionTypeTo\' in table \'TranLinks\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLinks.TransactionTypeToColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public int DocumentTo {
                get {
                    try {
                        return ((int)(this[this.tableTranLinks.DocumentToColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'DocumentTo\' in table \'TranLinks\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLinks.DocumentToColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public System.DateTime Date {
                get {
                    try {
                        return ((System.DateTime)(this[this.tableTranLinks.DateColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'Date\' in table \'TranLinks\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLinks.DateColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public decimal Amount {
                get {
                    try {
                        return ((decimal)(this[this.tableTranLinks.AmountColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'Amount\' in table \'TranLinks\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLinks.AmountColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public decimal Balance {
                get {
                    try {
                        return ((decimal)(this[this.tableTranLinks.BalanceColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'Balance\' in table \'TranLinks\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLinks.BalanceColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public string LinkType {
                get {
                    try {
                        return ((string)(this[this.tableTranLinks.LinkTypeColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'LinkType\' in table \'TranLinks\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLinks.LinkTypeColumn] = value;
                }
            }
            [DebuggerNonUserCode]
             public int NextLink {
                get {
                    try {
                        return ((int)(this[this.tableTranLinks.NextLinkColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new System.Data.StrongTypingException("The value for column \'NextLink\' in table \'TranLinks\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLinks.NextLinkColumn] = value;
                }
            }

            [DebuggerNonUserCode]
            internal TranLinksRow(DataRowBuilder rb) : base(rb) {
                this.tableTranLinks = ((TranLinksDataTable)(this.Table));
            }

            [DebuggerNonUserCode]
             public bool IsKeyNull() {
                return this.IsNull(this.tableTranLinks.KeyColumn);
            }
            [DebuggerNonUserCode]
             public void SetKeyNull() {
                this[this.tableTranLinks.KeyColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsTransactionTypeNull() {
                return this.IsNull(this.tableTranLinks.TransactionTypeColumn);
            }
            [DebuggerNonUserCode]
             public void SetTransactionTypeNull() {
                this[this.tableTranLinks.TransactionTypeColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsDocumentFromNull() {
                return this.IsNull(this.tableTranLinks.DocumentFromColumn);
            }
            [DebuggerNonUserCode]
             public void SetDocumentFromNull() {
                this[this.tableTranLinks.DocumentFromColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsTransactionTypeToNull() {
                return this.IsNull(this.tableTranLinks.TransactionTypeToColumn);
            }
            [DebuggerNonUserCode]
             public void SetTransactionTypeToNull() {
                this[this.tableTranLinks.TransactionTypeToColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsDocumentToNull() {
                return this.IsNull(this.tableTranLinks.DocumentToColumn);
            }
            [DebuggerNonUserCode]
             public void SetDocumentToNull() {
                this[this.tableTranLinks.DocumentToColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsDateNull() {
                return this.IsNull(this.tableTranLinks.DateColumn);
            }
            [DebuggerNonUserCode]
             public void SetDateNull() {
                this[this.tableTranLinks.DateColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsAmountNull() {
                return this.IsNull(this.tableTranLinks.AmountColumn);
            }
            [DebuggerNonUserCode]
             public void SetAmountNull() {
                this[this.tableTranLinks.AmountColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsBalanceNull() {
                return this.IsNull(this.tableTranLinks.BalanceColumn);
            }
            [DebuggerNonUserCode]
             public void SetBalanceNull() {
                this[this.tableTranLinks.BalanceColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsLinkTypeNull() {
                return this.IsNull(this.tableTranLinks.LinkTypeColumn);
            }
             
             [DebuggerNonUserCode]
             public void SetLinkTypeNull() {
                this[this.tableTranLinks.LinkTypeColumn] = System.Convert.DBNull;
            }
            [DebuggerNonUserCode]
             public bool IsNextLinkNull() {
                return this.IsNull(this.tableTranLinks.NextLinkColumn);
            }
            [DebuggerNonUserCode]
             public void SetNextLinkNull() {
                this[this.tableTranLinks.NextLinkColumn] = System.Convert.DBNull;
            }
        }
        #endregion
    }
}
