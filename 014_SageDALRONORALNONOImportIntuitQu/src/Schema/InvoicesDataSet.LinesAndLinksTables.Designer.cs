namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema {
    
    
    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    public partial class InvoicesDataSet : global::System.Data.DataSet, ITransactionLinkFromDataSet, ITransactionDataSet {
        
        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        public partial class TranLinesDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public TranLinesRow this[int index] {
                get {
                    return ((TranLinesRow)(this.Rows[index]));
                }
            }
            
            public event TranLinesRowChangeEventHandler TranLinesRowChanging {
                [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
                add {
                    this.TranLinesRowChangingEvent += value;
                }
                [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
                remove {
                    this.TranLinesRowChangingEvent -= value;
                }
            }
            
            public event TranLinesRowChangeEventHandler TranLinesRowChanged {
                [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
                add {
                    this.TranLinesRowChangedEvent += value;
                }
                [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
                remove {
                    this.TranLinesRowChangedEvent -= value;
                }
            }
            
            public event TranLinesRowChangeEventHandler TranLinesRowDeleting {
                [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
                add {
                    this.TranLinesRowDeletingEvent += value;
                }
                [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
                remove {
                    this.TranLinesRowDeletingEvent -= value;
                }
            }
            
            public event TranLinesRowChangeEventHandler TranLinesRowDeleted {
                [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
                add {
                    this.TranLinesRowDeletedEvent += value;
                }
                [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
                remove {
                    this.TranLinesRowDeletedEvent -= value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void AddTranLinesRow(TranLinesRow row) {
                this.Rows.Add(row);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public TranLinesRow AddTranLinesRow(uint Entity, System.DateTime Date, string DocumentNumber, uint Line, int Key, int NextTransaction, System.DateTime Ship, uint Account, string AccountType, uint Item, decimal ItemCount, string UnitPrice, decimal Amount, string DocumentMain, System.DateTime Due, decimal DebitCOGS, int AccountAsset, int AccountCOGS, string EntityType, decimal CountMiscellaneous, decimal BalanceDue, string Memo, string ItemType, string Paid, int SalesTaxKey, string TransactionType, decimal NetAmount, int Entity2, int DocKey, int TaxCode, string AutoTax, uint PayMeth, int OriginalKey, string Entity2Type, int CustJob) {
                TranLinesRow rowTranLinesRow = ((TranLinesRow)(this.NewRow()));
                object[] columnValuesArray = new object[] {
                        Entity,
                        Date,
                        DocumentNumber,
                        Line,
                        Key,
                        NextTransaction,
                        Ship,
                        Account,
                        AccountType,
                        Item,
                        ItemCount,
                        UnitPrice,
                        Amount,
                        DocumentMain,
                        Due,
                        DebitCOGS,
                        AccountAsset,
                        AccountCOGS,
                        EntityType,
                        CountMiscellaneous,
                        BalanceDue,
                        Memo,
                        ItemType,
                        Paid,
                        SalesTaxKey,
                        TransactionType,
                        NetAmount,
                        Entity2,
                        DocKey,
                        TaxCode,
                        AutoTax,
                        PayMeth,
                        OriginalKey,
                        Entity2Type,
                        CustJob};
                rowTranLinesRow.ItemArray = columnValuesArray;
                this.Rows.Add(rowTranLinesRow);
                return rowTranLinesRow;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public virtual global::System.Collections.IEnumerator GetEnumerator() {
                return this.Rows.GetEnumerator();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public override global::System.Data.DataTable Clone() {
                TranLinesDataTable cln = ((TranLinesDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override global::System.Data.DataTable CreateInstance() {
                return new TranLinesDataTable();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal void InitVars() {
                this.columnEntity = base.Columns["Entity"];
                this.columnDate = base.Columns["Date"];
                this.columnDocumentNumber = base.Columns["DocumentNumber"];
                this.columnLine = base.Columns["Line"];
                this.columnKey = base.Columns["Key"];
                this.columnNextTransaction = base.Columns["NextTransaction"];
                this.columnShip = base.Columns["Ship"];
                this.columnAccount = base.Columns["Account"];
                this.columnAccountType = base.Columns["AccountType"];
                this.columnItem = base.Columns["Item"];
                this.columnItemCount = base.Columns["ItemCount"];
                this.columnUnitPrice = base.Columns["UnitPrice"];
                this.columnAmount = base.Columns["Amount"];
                this.columnDocumentMain = base.Columns["DocumentMain"];
                this.columnDue = base.Columns["Due"];
                this.columnDebitCOGS = base.Columns["DebitCOGS"];
                this.columnAccountAsset = base.Columns["AccountAsset"];
                this.columnAccountCOGS = base.Columns["AccountCOGS"];
                this.columnEntityType = base.Columns["EntityType"];
                this.columnCountMiscellaneous = base.Columns["CountMiscellaneous"];
                this.columnBalanceDue = base.Columns["BalanceDue"];
                this.columnMemo = base.Columns["Memo"];
                this.columnItemType = base.Columns["ItemType"];
                this.columnPaid = base.Columns["Paid"];
                this.columnSalesTaxKey = base.Columns["SalesTaxKey"];
                this.columnTransactionType = base.Columns["TransactionType"];
                this.columnNetAmount = base.Columns["NetAmount"];
                this.columnEntity2 = base.Columns["Entity2"];
                this.columnDocKey = base.Columns["DocKey"];
                this.columnTaxCode = base.Columns["TaxCode"];
                this.columnAutoTax = base.Columns["AutoTax"];
                this.columnPayMeth = base.Columns["PayMeth"];
                this.columnOriginalKey = base.Columns["OriginalKey"];
                this.columnEntity2Type = base.Columns["Entity2Type"];
                this.columnCustJob = base.Columns["CustJob"];
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            private void InitClass() {
                this.columnEntity = new global::System.Data.DataColumn("Entity", typeof(uint), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEntity);
                this.columnDate = new global::System.Data.DataColumn("Date", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDate);
                this.columnDocumentNumber = new global::System.Data.DataColumn("DocumentNumber", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDocumentNumber);
                this.columnLine = new global::System.Data.DataColumn("Line", typeof(uint), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLine);
                this.columnKey = new global::System.Data.DataColumn("Key", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnKey);
                this.columnNextTransaction = new global::System.Data.DataColumn("NextTransaction", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNextTransaction);
                this.columnShip = new global::System.Data.DataColumn("Ship", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnShip);
                this.columnAccount = new global::System.Data.DataColumn("Account", typeof(uint), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAccount);
                this.columnAccountType = new global::System.Data.DataColumn("AccountType", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAccountType);
                this.columnItem = new global::System.Data.DataColumn("Item", typeof(uint), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnItem);
                this.columnItemCount = new global::System.Data.DataColumn("ItemCount", typeof(decimal), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnItemCount);
                this.columnUnitPrice = new global::System.Data.DataColumn("UnitPrice", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnUnitPrice);
                this.columnAmount = new global::System.Data.DataColumn("Amount", typeof(decimal), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAmount);
                this.columnDocumentMain = new global::System.Data.DataColumn("DocumentMain", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDocumentMain);
                this.columnDue = new global::System.Data.DataColumn("Due", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDue);
                this.columnDebitCOGS = new global::System.Data.DataColumn("DebitCOGS", typeof(decimal), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDebitCOGS);
                this.columnAccountAsset = new global::System.Data.DataColumn("AccountAsset", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAccountAsset);
                this.columnAccountCOGS = new global::System.Data.DataColumn("AccountCOGS", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAccountCOGS);
                this.columnEntityType = new global::System.Data.DataColumn("EntityType", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEntityType);
                this.columnCountMiscellaneous = new global::System.Data.DataColumn("CountMiscellaneous", typeof(decimal), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCountMiscellaneous);
                this.columnBalanceDue = new global::System.Data.DataColumn("BalanceDue", typeof(decimal), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnBalanceDue);
                this.columnMemo = new global::System.Data.DataColumn("Memo", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnMemo);
                this.columnItemType = new global::System.Data.DataColumn("ItemType", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnItemType);
                this.columnPaid = new global::System.Data.DataColumn("Paid", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPaid);
                this.columnSalesTaxKey = new global::System.Data.DataColumn("SalesTaxKey", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSalesTaxKey);
                this.columnTransactionType = new global::System.Data.DataColumn("TransactionType", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTransactionType);
                this.columnNetAmount = new global::System.Data.DataColumn("NetAmount", typeof(decimal), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNetAmount);
                this.columnEntity2 = new global::System.Data.DataColumn("Entity2", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEntity2);
                this.columnDocKey = new global::System.Data.DataColumn("DocKey", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDocKey);
                this.columnTaxCode = new global::System.Data.DataColumn("TaxCode", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTaxCode);
                this.columnAutoTax = new global::System.Data.DataColumn("AutoTax", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnAutoTax);
                this.columnPayMeth = new global::System.Data.DataColumn("PayMeth", typeof(uint), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPayMeth);
                this.columnOriginalKey = new global::System.Data.DataColumn("OriginalKey", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnOriginalKey);
                this.columnEntity2Type = new global::System.Data.DataColumn("Entity2Type", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEntity2Type);
                this.columnCustJob = new global::System.Data.DataColumn("CustJob", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCustJob);
                this.columnEntity.Caption = "kEntity";
                this.columnDate.Caption = "dDate";
                this.columnDocumentNumber.Caption = "sDocNum";
                this.columnLine.Caption = "nLine";
                this.columnKey.Caption = "nKey";
                this.columnNextTransaction.Caption = "kNextTran";
                this.columnShip.Caption = "dShip";
                this.columnAccount.Caption = "kAcct";
                this.columnAccountType.Caption = "sAcctType";
                this.columnItem.Caption = "kItem";
                this.columnItemCount.Caption = "rItemCount";
                this.columnUnitPrice.Caption = "rUnitPrice";
                this.columnAmount.Caption = "mAmount";
                this.columnDocumentMain.Caption = "bDocMain";
                this.columnDue.Caption = "dDue";
                this.columnDebitCOGS.Caption = "mDebitCOGS";
                this.columnAccountAsset.Caption = "kAcctAsset";
                this.columnAccountCOGS.Caption = "kAcctCOGS";
                this.columnEntityType.Caption = "sEntityType";
                this.columnCountMiscellaneous.Caption = "rCountMisc";
                this.columnBalanceDue.Caption = "mBalanceDue";
                this.columnMemo.Caption = "sMemo";
                this.columnItemType.Caption = "sItemType";
                this.columnPaid.Caption = "bPaid";
                this.columnSalesTaxKey.Caption = "kSalesTax";
                this.columnTransactionType.Caption = "sTranType";
                this.columnNetAmount.Caption = "mNetAmount";
                this.columnEntity2.Caption = "kEntity2";
                this.columnDocKey.Caption = "kDoc";
                this.columnTaxCode.Caption = "kTaxCode";
                this.columnAutoTax.Caption = "bAutoTax";
                this.columnPayMeth.Caption = "kPayMeth";
                this.columnOriginalKey.Caption = "nOrigKey";
                this.columnEntity2Type.Caption = "sEntity2Type";
                this.columnCustJob.Caption = "kCustJob";
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public TranLinesRow NewTranLinesRow() {
                return ((TranLinesRow)(this.NewRow()));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new TranLinesRow(builder);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override global::System.Type GetRowType() {
                return typeof(TranLinesRow);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.TranLinesRowChangedEvent != null)) {
                    this.TranLinesRowChangedEvent(this, new TranLinesRowChangeEvent(((TranLinesRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.TranLinesRowChangingEvent != null)) {
                    this.TranLinesRowChangingEvent(this, new TranLinesRowChangeEvent(((TranLinesRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.TranLinesRowDeletedEvent != null)) {
                    this.TranLinesRowDeletedEvent(this, new TranLinesRowChangeEvent(((TranLinesRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.TranLinesRowDeletingEvent != null)) {
                    this.TranLinesRowDeletingEvent(this, new TranLinesRowChangeEvent(((TranLinesRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void RemoveTranLinesRow(TranLinesRow row) {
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
                attribute2.FixedValue = "TranLinesDataTable";
                type.Attributes.Add(attribute2);
                type.Particle = sequence;
                return type;
            }
        }
        
        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class TranLinksDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            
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

            private Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema.InvoicesDataSet.TranLinksRowChangeEventHandler TranLinksRowChangingEvent;

            private Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema.InvoicesDataSet.TranLinksRowChangeEventHandler TranLinksRowChangedEvent;

            private Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema.InvoicesDataSet.TranLinksRowChangeEventHandler TranLinksRowDeletingEvent;

            private Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema.InvoicesDataSet.TranLinksRowChangeEventHandler TranLinksRowDeletedEvent;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public TranLinksDataTable() {
                this.TableName = "TranLinks";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal TranLinksDataTable(global::System.Data.DataTable table) {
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
            protected TranLinksDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : 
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
            public TranLinksRow this[int index] {
                get {
                    return ((TranLinksRow)(this.Rows[index]));
                }
            }
            
            public event TranLinksRowChangeEventHandler TranLinksRowChanging {
                [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
                add {
                    this.TranLinksRowChangingEvent += value;
                }
                [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
                remove {
                    this.TranLinksRowChangingEvent -= value;
                }
            }
            
            public event TranLinksRowChangeEventHandler TranLinksRowChanged {
                [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
                add {
                    this.TranLinksRowChangedEvent += value;
                }
                [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
                remove {
                    this.TranLinksRowChangedEvent -= value;
                }
            }
            
            public event TranLinksRowChangeEventHandler TranLinksRowDeleting {
                [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
                add {
                    this.TranLinksRowDeletingEvent += value;
                }
                [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
                remove {
                    this.TranLinksRowDeletingEvent -= value;
                }
            }
            
            public event TranLinksRowChangeEventHandler TranLinksRowDeleted {
                [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
                add {
                    this.TranLinksRowDeletedEvent += value;
                }
                [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
                remove {
                    this.TranLinksRowDeletedEvent -= value;
                }
            }
            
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
            public override global::System.Data.DataTable Clone() {
                TranLinksDataTable cln = ((TranLinksDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override global::System.Data.DataTable CreateInstance() {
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
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.TranLinksRowChangedEvent != null)) {
                    this.TranLinksRowChangedEvent(this, new TranLinksRowChangeEvent(((TranLinksRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.TranLinksRowChangingEvent != null)) {
                    this.TranLinksRowChangingEvent(this, new TranLinksRowChangeEvent(((TranLinksRow)(e.Row)), e.Action));
                }
            }
        }
    }
}
