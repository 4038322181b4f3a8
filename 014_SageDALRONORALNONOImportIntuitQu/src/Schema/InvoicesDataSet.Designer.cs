namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema {
    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    public partial class InvoicesDataSet : global::System.Data.DataSet, ITransactionLinkFromDataSet, ITransactionDataSet {
        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        public partial class TranDocsDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable, ITransDocTable {
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            private void InitClass() {
                this.columnKey = new global::System.Data.DataColumn("Key", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnKey);
                this.columnAddress1 = new global::System.Data.DataColumn("Address1", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAddress1);
                this.columnAddress2 = new global::System.Data.DataColumn("Address2", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAddress2);
                this.columnAddress3 = new global::System.Data.DataColumn("Address3", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAddress3);
                this.columnAddress4 = new global::System.Data.DataColumn("Address4", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAddress4);
                this.columnAddress5 = new global::System.Data.DataColumn("Address5", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAddress5);
                this.columnCity = new global::System.Data.DataColumn("City", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCity);
                this.columnState = new global::System.Data.DataColumn("State", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnState);
                this.columnPostalCode = new global::System.Data.DataColumn("PostalCode", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPostalCode);
                this.columnCompanyAddress1 = new global::System.Data.DataColumn("CompanyAddress1", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCompanyAddress1);
                this.columnCompanyAddress2 = new global::System.Data.DataColumn("CompanyAddress2", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCompanyAddress2);
                this.columnFirstLink = new global::System.Data.DataColumn("FirstLink", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFirstLink);
                this.columnCompanyAddress3 = new global::System.Data.DataColumn("CompanyAddress3", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCompanyAddress3);
                this.columnCompanyAddress4 = new global::System.Data.DataColumn("CompanyAddress4", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCompanyAddress4);
                this.columnCompanyAddress5 = new global::System.Data.DataColumn("CompanyAddress5", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCompanyAddress5);
                this.columnCompanyCity = new global::System.Data.DataColumn("CompanyCity", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCompanyCity);
                this.columnCompanyState = new global::System.Data.DataColumn("CompanyState", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCompanyState);
                this.columnCompanyPostalCode = new global::System.Data.DataColumn("CompanyPostalCode", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCompanyPostalCode);
                this.columnDate = new global::System.Data.DataColumn("Date", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDate);
                this.columnDocumentNumber = new global::System.Data.DataColumn("DocumentNumber", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDocumentNumber);
                this.columnDocumentNumber2 = new global::System.Data.DataColumn("DocumentNumber2", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDocumentNumber2);
                this.columnSalesRepKey = new global::System.Data.DataColumn("SalesRepKey", typeof(uint), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSalesRepKey);
                this.columnShipmentMethod = new global::System.Data.DataColumn("ShipmentMethod", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnShipmentMethod);
                this.columnTerms = new global::System.Data.DataColumn("Terms", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTerms);
                this.columnCustomerMessage = new global::System.Data.DataColumn("CustomerMessage", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCustomerMessage);
                this.columnTransactionType = new global::System.Data.DataColumn("TransactionType", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTransactionType);
                this.columnMemo = new global::System.Data.DataColumn("Memo", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnMemo);
                this.columnFirstTransaction = new global::System.Data.DataColumn("FirstTransaction", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFirstTransaction);
                this.columnCurrency = new global::System.Data.DataColumn("Currency", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCurrency);
                this.columnCompanyCountry = new global::System.Data.DataColumn("CompanyCountry", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCompanyCountry);
                this.columnCountry = new global::System.Data.DataColumn("Country", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCountry);
                this.columnShipDate = new global::System.Data.DataColumn("ShipDate", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnShipDate);
                this.columnKey.Caption = "nKey";
                this.columnAddress1.Caption = "sAddr1";
                this.columnAddress2.Caption = "sAddr2";
                this.columnAddress3.Caption = "sAddr3";
                this.columnAddress4.Caption = "sAddr4";
                this.columnAddress5.Caption = "sAddr5";
                this.columnCity.Caption = "sCity";
                this.columnState.Caption = "sState";
                this.columnPostalCode.Caption = "sPostalCode";
                this.columnCompanyAddress1.Caption = "sCompAddr1";
                this.columnCompanyAddress2.Caption = "sCompAddr2";
                this.columnFirstLink.Caption = "kFirstLink";
                this.columnCompanyAddress3.Caption = "sCompAddr3";
                this.columnCompanyAddress4.Caption = "sCompAddr4";
                this.columnCompanyAddress5.Caption = "sCompAddr5";
                this.columnCompanyCity.Caption = "sCompCity";
                this.columnCompanyState.Caption = "sCompState";
                this.columnCompanyPostalCode.Caption = "sCompPostalCode";
                this.columnDate.Caption = "dDate";
                this.columnDocumentNumber.Caption = "sDocNum";
                this.columnDocumentNumber2.Caption = "sDocNum2";
                this.columnSalesRepKey.Caption = "kEmployee";
                this.columnShipmentMethod.Caption = "kShipMeth";
                this.columnTerms.Caption = "kTerms";
                this.columnCustomerMessage.Caption = "kCustMessage";
                this.columnTransactionType.Caption = "sTranType";
                this.columnMemo.Caption = "sMemo";
                this.columnFirstTransaction.Caption = "kFirstTran";
                this.columnCurrency.Caption = "kCurrency";
                this.columnCompanyCountry.Caption = "sCompCountry";
                this.columnCountry.Caption = "sCountry";
                this.columnShipDate.Caption = "dShip";
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public TranDocsRow NewTranDocsRow() {
                return ((TranDocsRow)(this.NewRow()));
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new TranDocsRow(builder);
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override global::System.Type GetRowType() {
                return typeof(TranDocsRow);
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.TranDocsRowChanged != null)) {
                    this.TranDocsRowChanged(this, new TranDocsRowChangeEvent(((TranDocsRow)(e.Row)), e.Action));
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.TranDocsRowChanging != null)) {
                    this.TranDocsRowChanging(this, new TranDocsRowChangeEvent(((TranDocsRow)(e.Row)), e.Action));
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.TranDocsRowDeleted != null)) {
                    this.TranDocsRowDeleted(this, new TranDocsRowChangeEvent(((TranDocsRow)(e.Row)), e.Action));
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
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
            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                global::System.Xml.Schema.XmlSchemaComplexType type = new global::System.Xml.Schema.XmlSchemaComplexType();
                global::System.Xml.Schema.XmlSchemaSequence sequence = new global::System.Xml.Schema.XmlSchemaSequence();
                InvoicesDataSet ds = new InvoicesDataSet();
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
                attribute2.FixedValue = "TranDocsDataTable";
                type.Attributes.Add(attribute2);
                type.Particle = sequence;
                return type;
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class TranDocsRow : global::System.Data.DataRow , ITransDocRow {
            private TranDocsDataTable tableTranDocs;

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal TranDocsRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableTranDocs = ((TranDocsDataTable)(this.Table));
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Key {
                get {
                    try {
                        return ((int)(this[this.tableTranDocs.KeyColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Key\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.KeyColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Address1 {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.Address1Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Address1\' in table \'TranDocs\' is DBNull.", e);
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
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Address2\' in table \'TranDocs\' is DBNull.", e);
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
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Address3\' in table \'TranDocs\' is DBNull.", e);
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
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Address4\' in table \'TranDocs\' is DBNull.", e);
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
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Address5\' in table \'TranDocs\' is DBNull.", e);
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
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'City\' in table \'TranDocs\' is DBNull.", e);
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
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'State\' in table \'TranDocs\' is DBNull.", e);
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
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PostalCode\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.PostalCodeColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CompanyAddress1 {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.CompanyAddress1Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CompanyAddress1\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.CompanyAddress1Column] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CompanyAddress2 {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.CompanyAddress2Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CompanyAddress2\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.CompanyAddress2Column] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int FirstLink {
                get {
                    try {
                        return ((int)(this[this.tableTranDocs.FirstLinkColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'FirstLink\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.FirstLinkColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CompanyAddress3 {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.CompanyAddress3Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CompanyAddress3\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.CompanyAddress3Column] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CompanyAddress4 {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.CompanyAddress4Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CompanyAddress4\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.CompanyAddress4Column] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CompanyAddress5 {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.CompanyAddress5Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CompanyAddress5\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.CompanyAddress5Column] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CompanyCity {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.CompanyCityColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CompanyCity\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.CompanyCityColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CompanyState {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.CompanyStateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CompanyState\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.CompanyStateColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CompanyPostalCode {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.CompanyPostalCodeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CompanyPostalCode\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.CompanyPostalCodeColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime Date {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableTranDocs.DateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Date\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.DateColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string DocumentNumber {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.DocumentNumberColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'DocumentNumber\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.DocumentNumberColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string DocumentNumber2 {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.DocumentNumber2Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'DocumentNumber2\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.DocumentNumber2Column] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public uint SalesRepKey {
                get {
                    try {
                        return ((uint)(this[this.tableTranDocs.SalesRepKeyColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'SalesRepKey\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.SalesRepKeyColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int ShipmentMethod {
                get {
                    try {
                        return ((int)(this[this.tableTranDocs.ShipmentMethodColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ShipmentMethod\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.ShipmentMethodColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Terms {
                get {
                    try {
                        return ((int)(this[this.tableTranDocs.TermsColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Terms\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.TermsColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int CustomerMessage {
                get {
                    try {
                        return ((int)(this[this.tableTranDocs.CustomerMessageColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CustomerMessage\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.CustomerMessageColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string TransactionType {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.TransactionTypeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TransactionType\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.TransactionTypeColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Memo {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.MemoColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Memo\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.MemoColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int FirstTransaction {
                get {
                    try {
                        return ((int)(this[this.tableTranDocs.FirstTransactionColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'FirstTransaction\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.FirstTransactionColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Currency {
                get {
                    try {
                        return ((int)(this[this.tableTranDocs.CurrencyColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Currency\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.CurrencyColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string CompanyCountry {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.CompanyCountryColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CompanyCountry\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.CompanyCountryColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Country {
                get {
                    try {
                        return ((string)(this[this.tableTranDocs.CountryColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Country\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.CountryColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime ShipDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableTranDocs.ShipDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ShipDate\' in table \'TranDocs\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranDocs.ShipDateColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsKeyNull() {
                return this.IsNull(this.tableTranDocs.KeyColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetKeyNull() {
                this[this.tableTranDocs.KeyColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAddress1Null() {
                return this.IsNull(this.tableTranDocs.Address1Column);
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAddress1Null() {
                this[this.tableTranDocs.Address1Column] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAddress2Null() {
                return this.IsNull(this.tableTranDocs.Address2Column);
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAddress2Null() {
                this[this.tableTranDocs.Address2Column] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAddress3Null() {
                return this.IsNull(this.tableTranDocs.Address3Column);
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAddress3Null() {
                this[this.tableTranDocs.Address3Column] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAddress4Null() {
                return this.IsNull(this.tableTranDocs.Address4Column);
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAddress4Null() {
                this[this.tableTranDocs.Address4Column] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAddress5Null() {
                return this.IsNull(this.tableTranDocs.Address5Column);
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAddress5Null() {
                this[this.tableTranDocs.Address5Column] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCityNull() {
                return this.IsNull(this.tableTranDocs.CityColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCityNull() {
                this[this.tableTranDocs.CityColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsStateNull() {
                return this.IsNull(this.tableTranDocs.StateColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetStateNull() {
                this[this.tableTranDocs.StateColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsPostalCodeNull() {
                return this.IsNull(this.tableTranDocs.PostalCodeColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetPostalCodeNull() {
                this[this.tableTranDocs.PostalCodeColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCompanyAddress1Null() {
                return this.IsNull(this.tableTranDocs.CompanyAddress1Column);
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCompanyAddress1Null() {
                this[this.tableTranDocs.CompanyAddress1Column] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCompanyAddress2Null() {
                return this.IsNull(this.tableTranDocs.CompanyAddress2Column);
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCompanyAddress2Null() {
                this[this.tableTranDocs.CompanyAddress2Column] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsFirstLinkNull() {
                return this.IsNull(this.tableTranDocs.FirstLinkColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetFirstLinkNull() {
                this[this.tableTranDocs.FirstLinkColumn] = global::System.Convert.DBNull;
            }
        }
    }
}
#pragma warning restore 1591
