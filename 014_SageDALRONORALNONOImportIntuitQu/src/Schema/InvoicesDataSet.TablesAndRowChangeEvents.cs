#pragma warning disable 1591

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema {
    
    /// <summary>
    ///The rest of the InvoicesDataSet: the DataSet itself, its row event types, the TranDocs table's columns and events, and the TranLinksFrom table.
    ///</summary>
    public partial class InvoicesDataSet : global::System.Data.DataSet, ITransactionLinkFromDataSet, ITransactionDataSet {
        private TranDocsDataTable tableTranDocs;
        private TranLinesDataTable tableTranLines;
        private TranLinksDataTable tableTranLinks;
        private TranLinksFromDataTable tableTranLinksFrom;

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public InvoicesDataSet() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.ComponentModel.Browsable(false)]
        public TranDocsDataTable TranDocs {
            get {
                return this.tableTranDocs;
            }
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.ComponentModel.Browsable(false)]
        public TranLinesDataTable TranLines {
            get {
                return this.tableTranLines;
            }
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.ComponentModel.Browsable(false)]
        public TranLinksDataTable TranLinks {
            get {
                return this.tableTranLinks;
            }
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.ComponentModel.Browsable(false)]
        public TranLinksFromDataTable TranLinksFrom {
            get {
                return this.tableTranLinksFrom;
            }
        }

        public global::System.Data.DataTable TranDocsTable {
            get {
                return this.TranDocs;
            }
        }

        public global::System.Data.DataTable TranLinesTable {
            get {
                return this.TranLines;
            }
        }

        public global::System.Data.DataTable TranLinksTable {
            get {
                return this.TranLinks;
            }
        }

        public global::System.Data.DataTable TranLinksFromTable {
            get {
                return this.TranLinksFrom;
            }
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void InitClass() {
            this.DataSetName = "InvoicesDataSet";
            this.Namespace = "http://tempuri.org/InvoicesDataSet.xsd";
            this.tableTranDocs = new TranDocsDataTable();
            base.Tables.Add(this.tableTranDocs);
            this.tableTranLines = new TranLinesDataTable();
            base.Tables.Add(this.tableTranLines);
            this.tableTranLinks = new TranLinksDataTable();
            base.Tables.Add(this.tableTranLinks);
            this.tableTranLinksFrom = new TranLinksFromDataTable();
            base.Tables.Add(this.tableTranLinksFrom);
        }

        public delegate void TranDocsRowChangeEventHandler(object sender, TranDocsRowChangeEvent e);

        public delegate void TranLinesRowChangeEventHandler(object sender, TranLinesRowChangeEvent e);

        public delegate void TranLinksRowChangeEventHandler(object sender, TranLinksRowChangeEvent e);

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        public partial class TranDocsDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable, ITransDocTable {

            private global::System.Data.DataColumn columnKey;
            private global::System.Data.DataColumn columnAddress1;
            private global::System.Data.DataColumn columnAddress2;
            private global::System.Data.DataColumn columnAddress3;
            private global::System.Data.DataColumn columnAddress4;
            private global::System.Data.DataColumn columnAddress5;
            private global::System.Data.DataColumn columnCity;
            private global::System.Data.DataColumn columnState;
            private global::System.Data.DataColumn columnPostalCode;
            private global::System.Data.DataColumn columnCompanyAddress1;
            private global::System.Data.DataColumn columnCompanyAddress2;
            private global::System.Data.DataColumn columnFirstLink;
            private global::System.Data.DataColumn columnCompanyAddress3;
            private global::System.Data.DataColumn columnCompanyAddress4;
            private global::System.Data.DataColumn columnCompanyAddress5;
            private global::System.Data.DataColumn columnCompanyCity;
            private global::System.Data.DataColumn columnCompanyState;
            private global::System.Data.DataColumn columnCompanyPostalCode;
            private global::System.Data.DataColumn columnDate;
            private global::System.Data.DataColumn columnDocumentNumber;
            private global::System.Data.DataColumn columnDocumentNumber2;
            private global::System.Data.DataColumn columnSalesRepKey;
            private global::System.Data.DataColumn columnShipmentMethod;
            private global::System.Data.DataColumn columnTerms;
            private global::System.Data.DataColumn columnCustomerMessage;
            private global::System.Data.DataColumn columnTransactionType;
            private global::System.Data.DataColumn columnMemo;
            private global::System.Data.DataColumn columnFirstTransaction;
            private global::System.Data.DataColumn columnCurrency;
            private global::System.Data.DataColumn columnCompanyCountry;
            private global::System.Data.DataColumn columnCountry;
            private global::System.Data.DataColumn columnShipDate;

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public TranDocsDataTable() {
                this.TableName = "TranDocs";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn KeyColumn {
                get {
                    return this.columnKey;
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
            public global::System.Data.DataColumn Address5Column {
                get {
                    return this.columnAddress5;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CityColumn {
                get {
                    return this.columnCity;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn StateColumn {
                get {
                    return this.columnState;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn PostalCodeColumn {
                get {
                    return this.columnPostalCode;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CompanyAddress1Column {
                get {
                    return this.columnCompanyAddress1;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CompanyAddress2Column {
                get {
                    return this.columnCompanyAddress2;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn FirstLinkColumn {
                get {
                    return this.columnFirstLink;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CompanyAddress3Column {
                get {
                    return this.columnCompanyAddress3;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CompanyAddress4Column {
                get {
                    return this.columnCompanyAddress4;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CompanyAddress5Column {
                get {
                    return this.columnCompanyAddress5;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CompanyCityColumn {
                get {
                    return this.columnCompanyCity;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CompanyStateColumn {
                get {
                    return this.columnCompanyState;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CompanyPostalCodeColumn {
                get {
                    return this.columnCompanyPostalCode;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn DateColumn {
                get {
                    return this.columnDate;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn DocumentNumberColumn {
                get {
                    return this.columnDocumentNumber;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn DocumentNumber2Column {
                get {
                    return this.columnDocumentNumber2;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn SalesRepKeyColumn {
                get {
                    return this.columnSalesRepKey;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn ShipmentMethodColumn {
                get {
                    return this.columnShipmentMethod;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn TermsColumn {
                get {
                    return this.columnTerms;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CustomerMessageColumn {
                get {
                    return this.columnCustomerMessage;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn TransactionTypeColumn {
                get {
                    return this.columnTransactionType;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn MemoColumn {
                get {
                    return this.columnMemo;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn FirstTransactionColumn {
                get {
                    return this.columnFirstTransaction;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CurrencyColumn {
                get {
                    return this.columnCurrency;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CompanyCountryColumn {
                get {
                    return this.columnCompanyCountry;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CountryColumn {
                get {
                    return this.columnCountry;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn ShipDateColumn {
                get {
                    return this.columnShipDate;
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

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public virtual global::System.Collections.IEnumerator GetEnumerator() {
                return this.Rows.GetEnumerator();
            }

            public event TranDocsRowChangeEventHandler TranDocsRowChanging;

            public event TranDocsRowChangeEventHandler TranDocsRowChanged;

            public event TranDocsRowChangeEventHandler TranDocsRowDeleting;

            public event TranDocsRowChangeEventHandler TranDocsRowDeleted;

        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        public class TranLinksFromDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {

            private global::System.Data.DataColumn columnKey;
            private global::System.Data.DataColumn columnTransactionType;
            private global::System.Data.DataColumn columnDocumentFrom;
            private global::System.Data.DataColumn columnTransactionTypeTo;
            private global::System.Data.DataColumn columnDocumentTo;
            private global::System.Data.DataColumn columnDate;
            private global::System.Data.DataColumn columnAmount;
            private global::System.Data.DataColumn columnBalance;
            private global::System.Data.DataColumn columnLinkType;
            private global::System.Data.DataColumn columnNextLink;

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public TranLinksFromDataTable() {
                this.TableName = "TranLinksFrom";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn KeyColumn {
                get {
                    return this.columnKey;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn TransactionTypeColumn {
                get {
                    return this.columnTransactionType;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn DocumentFromColumn {
                get {
                    return this.columnDocumentFrom;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn TransactionTypeToColumn {
                get {
                    return this.columnTransactionTypeTo;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn DocumentToColumn {
                get {
                    return this.columnDocumentTo;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn DateColumn {
                get {
                    return this.columnDate;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn AmountColumn {
                get {
                    return this.columnAmount;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn BalanceColumn {
                get {
                    return this.columnBalance;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn LinkTypeColumn {
                get {
                    return this.columnLinkType;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn NextLinkColumn {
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
            public TranLinksFromRow this[int index] {
                get {
                    return ((TranLinksFromRow)(this.Rows[index]));
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public virtual global::System.Collections.IEnumerator GetEnumerator() {
                return this.Rows.GetEnumerator();
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            private void InitClass() {
                this.columnKey = new global::System.Data.DataColumn("Key", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnKey);
                this.columnTransactionType = new global::System.Data.DataColumn("TransactionType", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTransactionType);
                this.columnDocumentFrom = new global::System.Data.DataColumn("DocumentFrom", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDocumentFrom);
                this.columnTransactionTypeTo = new global::System.Data.DataColumn("TransactionTypeTo", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTransactionTypeTo);
                this.columnDocumentTo = new global::System.Data.DataColumn("DocumentTo", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDocumentTo);
                this.columnDate = new global::System.Data.DataColumn("Date", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDate);
                this.columnAmount = new global::System.Data.DataColumn("Amount", typeof(decimal), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAmount);
                this.columnBalance = new global::System.Data.DataColumn("Balance", typeof(decimal), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnBalance);
                this.columnLinkType = new global::System.Data.DataColumn("LinkType", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLinkType);
                this.columnNextLink = new global::System.Data.DataColumn("NextLink", typeof(int), null, global::System.Data.MappingType.Element);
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
            public TranLinksFromRow NewTranLinksFromRow() {
                return ((TranLinksFromRow)(this.NewRow()));
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new TranLinksFromRow(builder);
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override global::System.Type GetRowType() {
                return typeof(TranLinksFromRow);
            }

        }

        /// <summary>
        ///Row event argument class
        ///</summary>
        public class TranDocsRowChangeEvent : global::System.EventArgs {

            private TranDocsRow eventRow;

            private global::System.Data.DataRowAction eventAction;

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public TranDocsRowChangeEvent(TranDocsRow row, global::System.Data.DataRowAction action) {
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
            public global::System.Data.DataRowAction Action {
                get {
                    return this.eventAction;
                }
            }
        }

        /// <summary>
        ///Row event argument class
        ///</summary>
        public class TranLinesRowChangeEvent : global::System.EventArgs {

            private TranLinesRow eventRow;

            private global::System.Data.DataRowAction eventAction;

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public TranLinesRowChangeEvent(TranLinesRow row, global::System.Data.DataRowAction action) {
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
            public global::System.Data.DataRowAction Action {
                get {
                    return this.eventAction;
                }
            }
        }

        /// <summary>
        ///Row event argument class
        ///</summary>
        public class TranLinksRowChangeEvent : global::System.EventArgs {

            private TranLinksRow eventRow;

            private global::System.Data.DataRowAction eventAction;

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public TranLinksRowChangeEvent(TranLinksRow row, global::System.Data.DataRowAction action) {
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
            public global::System.Data.DataRowAction Action {
                get {
                    return this.eventAction;
                }
            }
        }

    }
}
