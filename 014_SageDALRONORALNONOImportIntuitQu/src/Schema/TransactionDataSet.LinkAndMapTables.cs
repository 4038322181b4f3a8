#pragma warning disable 1591

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema {
    
    /// <summary>
    ///The rest of the TransactionDataSet: the DataSet itself, the TranDocs table's columns and events, the TranDocsRow constructor, and the TranLinks and OrderTransactionMap tables.
    ///</summary>
    public partial class TransactionDataSet : global::System.Data.DataSet, ITransactionDataSet {
        private TranDocsDataTable tableTranDocs;
        private TranLinesDataTable tableTranLines;
        private TranLinksDataTable tableTranLinks;
        private OrderTransactionMapDataTable tableOrderTransactionMap;

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public TransactionDataSet() {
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
        public OrderTransactionMapDataTable OrderTransactionMap {
            get {
                return this.tableOrderTransactionMap;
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

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void InitClass() {
            this.DataSetName = "TransactionDataSet";
            this.Namespace = "http://tempuri.org/TransactionDataSet.xsd";
            this.tableTranDocs = new TranDocsDataTable();
            base.Tables.Add(this.tableTranDocs);
            this.tableTranLines = new TranLinesDataTable();
            base.Tables.Add(this.tableTranLines);
            this.tableTranLinks = new TranLinksDataTable();
            base.Tables.Add(this.tableTranLinks);
            this.tableOrderTransactionMap = new OrderTransactionMapDataTable();
            base.Tables.Add(this.tableOrderTransactionMap);
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        public partial class TranDocsDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {

            private global::System.Data.DataColumn columnKey;
            private global::System.Data.DataColumn columnDate;
            private global::System.Data.DataColumn columnTaxNumberDocumentID;
            private global::System.Data.DataColumn columnTaxNumber;
            private global::System.Data.DataColumn columnOrignalKey;
            private global::System.Data.DataColumn columnTransactionType;
            private global::System.Data.DataColumn columnTransactionLineCount;
            private global::System.Data.DataColumn columnAddress1;
            private global::System.Data.DataColumn columnAddress2;
            private global::System.Data.DataColumn columnAddress3;
            private global::System.Data.DataColumn columnAddress4;
            private global::System.Data.DataColumn columnAddress5;
            private global::System.Data.DataColumn columnCity;
            private global::System.Data.DataColumn columnState;
            private global::System.Data.DataColumn columnPostalCode;
            private global::System.Data.DataColumn columnDocumentNumber;
            private global::System.Data.DataColumn columnCompanyAddress1;
            private global::System.Data.DataColumn columnCompanyAddress2;
            private global::System.Data.DataColumn columnCompanyAddress3;
            private global::System.Data.DataColumn columnCompanyAddress4;
            private global::System.Data.DataColumn columnCompanyAddress5;
            private global::System.Data.DataColumn columnCompanyCity;
            private global::System.Data.DataColumn columnCompanyState;
            private global::System.Data.DataColumn columnCompanyPostalCode;
            private global::System.Data.DataColumn columnDocumentNumber2;
            private global::System.Data.DataColumn columnFirstTransaction;
            private global::System.Data.DataColumn columnTerms;
            private global::System.Data.DataColumn columnSalesRepKey;
            private global::System.Data.DataColumn columnShipmentMethod;
            private global::System.Data.DataColumn columnFob;
            private global::System.Data.DataColumn columnCustomerMessage;
            private global::System.Data.DataColumn columnDocumentMessage;
            private global::System.Data.DataColumn columnCustomField1;
            private global::System.Data.DataColumn columnCustomField2;
            private global::System.Data.DataColumn columnCustomField3;
            private global::System.Data.DataColumn columnCustomField4;
            private global::System.Data.DataColumn columnCustomField5;
            private global::System.Data.DataColumn columnCustomField6;
            private global::System.Data.DataColumn columnCustomField7;
            private global::System.Data.DataColumn columnCustomField8;
            private global::System.Data.DataColumn columnLast;
            private global::System.Data.DataColumn columnFirst;
            private global::System.Data.DataColumn columnSickHours;
            private global::System.Data.DataColumn columnMemo;
            private global::System.Data.DataColumn columnVacationHours;
            private global::System.Data.DataColumn columnFirstLink;
            private global::System.Data.DataColumn columnCurrency;
            private global::System.Data.DataColumn columnShipDate;
            private global::System.Data.DataColumn columnCountry;
            private global::System.Data.DataColumn columnCompanyCountry;

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public TranDocsDataTable() {
                this.TableName = "TranDocs";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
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
            public global::System.Data.DataColumn DocumentNumberColumn {
                get {
                    return this.columnDocumentNumber;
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
            public global::System.Data.DataColumn DocumentNumber2Column {
                get {
                    return this.columnDocumentNumber2;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn FirstTransactionColumn {
                get {
                    return this.columnFirstTransaction;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn TermsColumn {
                get {
                    return this.columnTerms;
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
            public global::System.Data.DataColumn FobColumn {
                get {
                    return this.columnFob;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CustomerMessageColumn {
                get {
                    return this.columnCustomerMessage;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn DocumentMessageColumn {
                get {
                    return this.columnDocumentMessage;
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
            public global::System.Data.DataColumn LastColumn {
                get {
                    return this.columnLast;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn FirstColumn {
                get {
                    return this.columnFirst;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn SickHoursColumn {
                get {
                    return this.columnSickHours;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn MemoColumn {
                get {
                    return this.columnMemo;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn VacationHoursColumn {
                get {
                    return this.columnVacationHours;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn FirstLinkColumn {
                get {
                    return this.columnFirstLink;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CurrencyColumn {
                get {
                    return this.columnCurrency;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn ShipDateColumn {
                get {
                    return this.columnShipDate;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CountryColumn {
                get {
                    return this.columnCountry;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CompanyCountryColumn {
                get {
                    return this.columnCompanyCountry;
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
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class TranDocsRow : global::System.Data.DataRow {

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal TranDocsRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableTranDocs = ((TranDocsDataTable)(this.Table));
            }
        }
        
        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        public class TranLinksDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {

            private global::System.Data.DataColumn columnKey;
            private global::System.Data.DataColumn columnTransactionTypeFrom;
            private global::System.Data.DataColumn columnDocumentFrom;
            private global::System.Data.DataColumn columnTransactionType;
            private global::System.Data.DataColumn columnDocumentTo;
            private global::System.Data.DataColumn columnDate;
            private global::System.Data.DataColumn columnAmount;
            private global::System.Data.DataColumn columnBalance;
            private global::System.Data.DataColumn columnLinkType;
            private global::System.Data.DataColumn columnNextLink;
            private global::System.Data.DataColumn columnLine;

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public TranLinksDataTable() {
                this.TableName = "TranLinks";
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
            public global::System.Data.DataColumn TransactionTypeFromColumn {
                get {
                    return this.columnTransactionTypeFrom;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn DocumentFromColumn {
                get {
                    return this.columnDocumentFrom;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn TransactionTypeColumn {
                get {
                    return this.columnTransactionType;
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
            public global::System.Data.DataColumn LineColumn {
                get {
                    return this.columnLine;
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

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public virtual global::System.Collections.IEnumerator GetEnumerator() {
                return this.Rows.GetEnumerator();
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            private void InitClass() {
                this.columnKey = new global::System.Data.DataColumn("Key", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnKey);
                this.columnTransactionTypeFrom = new global::System.Data.DataColumn("TransactionTypeFrom", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTransactionTypeFrom);
                this.columnDocumentFrom = new global::System.Data.DataColumn("DocumentFrom", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDocumentFrom);
                this.columnTransactionType = new global::System.Data.DataColumn("TransactionType", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTransactionType);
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
                this.columnLine = new global::System.Data.DataColumn("Line", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLine);
                this.columnKey.Caption = "nKey";
                this.columnTransactionTypeFrom.Caption = "sTranTypeFrom";
                this.columnDocumentFrom.Caption = "kDocFrom";
                this.columnTransactionType.Caption = "sTranTypeTo";
                this.columnDocumentTo.Caption = "kDocTo";
                this.columnDate.Caption = "dDate";
                this.columnAmount.Caption = "mAmount";
                this.columnBalance.Caption = "mBalance";
                this.columnLinkType.Caption = "sLinkType";
                this.columnNextLink.Caption = "kNextLink";
                this.columnLine.Caption = "nLine";
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public TranLinksRow NewTranLinksRow() {
                return ((TranLinksRow)(this.NewRow()));
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new TranLinksRow(builder);
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override global::System.Type GetRowType() {
                return typeof(TranLinksRow);
            }

        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        public class OrderTransactionMapDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {

            private global::System.Data.DataColumn columnOrderKey;
            private global::System.Data.DataColumn columnOrderType;
            private global::System.Data.DataColumn columnOrderLine;
            private global::System.Data.DataColumn columnTransactionKey;
            private global::System.Data.DataColumn columnTransactionType;
            private global::System.Data.DataColumn columnInvoiceLine;

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public OrderTransactionMapDataTable() {
                this.TableName = "OrderTransactionMap";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn OrderKeyColumn {
                get {
                    return this.columnOrderKey;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn OrderTypeColumn {
                get {
                    return this.columnOrderType;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn OrderLineColumn {
                get {
                    return this.columnOrderLine;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn TransactionKeyColumn {
                get {
                    return this.columnTransactionKey;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn TransactionTypeColumn {
                get {
                    return this.columnTransactionType;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn InvoiceLineColumn {
                get {
                    return this.columnInvoiceLine;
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
            public OrderTransactionMapRow this[int index] {
                get {
                    return ((OrderTransactionMapRow)(this.Rows[index]));
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public virtual global::System.Collections.IEnumerator GetEnumerator() {
                return this.Rows.GetEnumerator();
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            private void InitClass() {
                this.columnOrderKey = new global::System.Data.DataColumn("OrderKey", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnOrderKey);
                this.columnOrderType = new global::System.Data.DataColumn("OrderType", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnOrderType);
                this.columnOrderLine = new global::System.Data.DataColumn("OrderLine", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnOrderLine);
                this.columnTransactionKey = new global::System.Data.DataColumn("TransactionKey", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTransactionKey);
                this.columnTransactionType = new global::System.Data.DataColumn("TransactionType", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTransactionType);
                this.columnInvoiceLine = new global::System.Data.DataColumn("InvoiceLine", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnInvoiceLine);
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public OrderTransactionMapRow NewOrderTransactionMapRow() {
                return ((OrderTransactionMapRow)(this.NewRow()));
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new OrderTransactionMapRow(builder);
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override global::System.Type GetRowType() {
                return typeof(OrderTransactionMapRow);
            }

        }

    }
}
