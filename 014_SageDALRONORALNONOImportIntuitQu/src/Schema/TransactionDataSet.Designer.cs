#pragma warning disable 1591

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema {
    
    
    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    public partial class TransactionDataSet : global::System.Data.DataSet {
        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        public partial class TranDocsDataTable :global::System.Data.DataTable, global::System.Collections.IEnumerable {

			[global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public override global::System.Data.DataTable Clone() {
                TranDocsDataTable cln = ((TranDocsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override global::System.Data.DataTable CreateInstance() {
                return new TranDocsDataTable();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal void InitVars() {
                this.columnKey = base.Columns["Key"];
                this.columnDate = base.Columns["Date"];
                this.columnTaxNumberDocumentID = base.Columns["TaxNumberDocumentID"];
                this.columnTaxNumber = base.Columns["TaxNumber"];
                this.columnOrignalKey = base.Columns["OrignalKey"];
                this.columnTransactionType = base.Columns["TransactionType"];
                this.columnTransactionLineCount = base.Columns["TransactionLineCount"];
                this.columnAddress1 = base.Columns["Address1"];
                this.columnAddress2 = base.Columns["Address2"];
                this.columnAddress3 = base.Columns["Address3"];
                this.columnAddress4 = base.Columns["Address4"];
                this.columnAddress5 = base.Columns["Address5"];
                this.columnCity = base.Columns["City"];
                this.columnState = base.Columns["State"];
                this.columnPostalCode = base.Columns["PostalCode"];
                this.columnDocumentNumber = base.Columns["DocumentNumber"];
                this.columnCompanyAddress1 = base.Columns["CompanyAddress1"];
                this.columnCompanyAddress2 = base.Columns["CompanyAddress2"];
                this.columnCompanyAddress3 = base.Columns["CompanyAddress3"];
                this.columnCompanyAddress4 = base.Columns["CompanyAddress4"];
                this.columnCompanyAddress5 = base.Columns["CompanyAddress5"];
                this.columnCompanyCity = base.Columns["CompanyCity"];
                this.columnCompanyState = base.Columns["CompanyState"];
                this.columnCompanyPostalCode = base.Columns["CompanyPostalCode"];
                this.columnDocumentNumber2 = base.Columns["DocumentNumber2"];
                this.columnFirstTransaction = base.Columns["FirstTransaction"];
                this.columnTerms = base.Columns["Terms"];
                this.columnSalesRepKey = base.Columns["SalesRepKey"];
                this.columnShipmentMethod = base.Columns["ShipmentMethod"];
                this.columnFob = base.Columns["Fob"];
                this.columnCustomerMessage = base.Columns["CustomerMessage"];
                this.columnDocumentMessage = base.Columns["DocumentMessage"];
                this.columnCustomField1 = base.Columns["CustomField1"];
                this.columnCustomField2 = base.Columns["CustomField2"];
                this.columnCustomField3 = base.Columns["CustomField3"];
                this.columnCustomField4 = base.Columns["CustomField4"];
                this.columnCustomField5 = base.Columns["CustomField5"];
                this.columnCustomField6 = base.Columns["CustomField6"];
                this.columnCustomField7 = base.Columns["CustomField7"];
                this.columnCustomField8 = base.Columns["CustomField8"];
                this.columnLast = base.Columns["Last"];
                this.columnFirst = base.Columns["First"];
                this.columnSickHours = base.Columns["SickHours"];
                this.columnMemo = base.Columns["Memo"];
                this.columnVacationHours = base.Columns["VacationHours"];
                this.columnFirstLink = base.Columns["FirstLink"];
                this.columnCurrency = base.Columns["Currency"];
                this.columnShipDate = base.Columns["ShipDate"];
                this.columnCountry = base.Columns["Country"];
                this.columnCompanyCountry = base.Columns["CompanyCountry"];
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            private void InitClass() {
                this.columnKey = new global::System.Data.DataColumn("Key", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnKey);
                this.columnDate = new global::System.Data.DataColumn("Date", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDate);
                this.columnTaxNumberDocumentID = new global::System.Data.DataColumn("TaxNumberDocumentID", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTaxNumberDocumentID);
                this.columnTaxNumber = new global::System.Data.DataColumn("TaxNumber", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTaxNumber);
                this.columnOrignalKey = new global::System.Data.DataColumn("OrignalKey", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnOrignalKey);
                this.columnTransactionType = new global::System.Data.DataColumn("TransactionType", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTransactionType);
                this.columnTransactionLineCount = new global::System.Data.DataColumn("TransactionLineCount", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTransactionLineCount);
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
                this.columnDocumentNumber = new global::System.Data.DataColumn("DocumentNumber", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDocumentNumber);
                this.columnCompanyAddress1 = new global::System.Data.DataColumn("CompanyAddress1", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCompanyAddress1);
                this.columnCompanyAddress2 = new global::System.Data.DataColumn("CompanyAddress2", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCompanyAddress2);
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
                this.columnDocumentNumber2 = new global::System.Data.DataColumn("DocumentNumber2", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDocumentNumber2);
                this.columnFirstTransaction = new global::System.Data.DataColumn("FirstTransaction", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFirstTransaction);
                this.columnTerms = new global::System.Data.DataColumn("Terms", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTerms);
                this.columnSalesRepKey = new global::System.Data.DataColumn("SalesRepKey", typeof(uint), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSalesRepKey);
                this.columnShipmentMethod = new global::System.Data.DataColumn("ShipmentMethod", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnShipmentMethod);
                this.columnFob = new global::System.Data.DataColumn("Fob", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFob);
                this.columnCustomerMessage = new global::System.Data.DataColumn("CustomerMessage", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCustomerMessage);
                this.columnDocumentMessage = new global::System.Data.DataColumn("DocumentMessage", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDocumentMessage);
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
                this.columnCustomField6 = new global::System.Data.DataColumn("CustomField6", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCustomField6);
                this.columnCustomField7 = new global::System.Data.DataColumn("CustomField7", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCustomField7);
                this.columnCustomField8 = new global::System.Data.DataColumn("CustomField8", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCustomField8);
                this.columnLast = new global::System.Data.DataColumn("Last", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLast);
                this.columnFirst = new global::System.Data.DataColumn("First", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFirst);
                this.columnSickHours = new global::System.Data.DataColumn("SickHours", typeof(decimal), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSickHours);
                this.columnMemo = new global::System.Data.DataColumn("Memo", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnMemo);
                this.columnVacationHours = new global::System.Data.DataColumn("VacationHours", typeof(decimal), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnVacationHours);
                this.columnFirstLink = new global::System.Data.DataColumn("FirstLink", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFirstLink);
                this.columnCurrency = new global::System.Data.DataColumn("Currency", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCurrency);
                this.columnShipDate = new global::System.Data.DataColumn("ShipDate", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnShipDate);
                this.columnCountry = new global::System.Data.DataColumn("Country", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCountry);
                this.columnCompanyCountry = new global::System.Data.DataColumn("CompanyCountry", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCompanyCountry);
                this.columnKey.Caption = "nKey";
                this.columnDate.Caption = "dDate";
                this.columnTaxNumberDocumentID.Caption = "sTxnDocID";
                this.columnTaxNumber.Caption = "sTxnNumber";
                this.columnOrignalKey.Caption = "nOrigKey";
                this.columnTransactionType.Caption = "sTranType";
                this.columnTransactionLineCount.Caption = "nTranLineCnt";
                this.columnAddress1.Caption = "sAddr1";
                this.columnAddress2.Caption = "sAddr2";
                this.columnAddress3.Caption = "sAddr3";
                this.columnAddress4.Caption = "sAddr4";
                this.columnAddress5.Caption = "sAddr5";
                this.columnCity.Caption = "sCity";
                this.columnState.Caption = "sState";
                this.columnPostalCode.Caption = "sPostalCode";
                this.columnDocumentNumber.Caption = "sDocNum";
                this.columnCompanyAddress1.Caption = "sCompAddr1";
                this.columnCompanyAddress2.Caption = "sCompAddr2";
                this.columnCompanyAddress3.Caption = "sCompAddr3";
                this.columnCompanyAddress4.Caption = "sCompAddr4";
                this.columnCompanyAddress5.Caption = "sCompAddr5";
                this.columnCompanyCity.Caption = "sCompCity";
                this.columnCompanyState.Caption = "sCompState";
                this.columnCompanyPostalCode.Caption = "sCompPostalCode";
                this.columnDocumentNumber2.Caption = "sDocNum2";
                this.columnFirstTransaction.Caption = "kFirstTran";
                this.columnTerms.Caption = "kTerms";
                this.columnSalesRepKey.Caption = "kEmployee";
                this.columnShipmentMethod.Caption = "kShipMeth";
                this.columnFob.Caption = "sFob";
                this.columnCustomerMessage.Caption = "kCustMessage";
                this.columnDocumentMessage.Caption = "sDocMessage";
                this.columnCustomField1.Caption = "sCustomField1";
                this.columnCustomField2.Caption = "sCustomField2";
                this.columnCustomField3.Caption = "sCustomField3";
                this.columnCustomField4.Caption = "sCustomField4";
                this.columnCustomField5.Caption = "sCustomField5";
                this.columnCustomField6.Caption = "sCustomField6";
                this.columnCustomField7.Caption = "sCustomField7";
                this.columnCustomField8.Caption = "sCustomField8";
                this.columnLast.Caption = "dLast";
                this.columnFirst.Caption = "dFirst";
                this.columnSickHours.Caption = "rSickHours";
                this.columnMemo.Caption = "sMemo";
                this.columnVacationHours.Caption = "rVacHours";
                this.columnFirstLink.Caption = "kFirstLink";
                this.columnCurrency.Caption = "kCurrency";
                this.columnShipDate.Caption = "dShip";
                this.columnCountry.Caption = "sCountry";
                this.columnCompanyCountry.Caption = "sCompCountry";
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
                TransactionDataSet ds = new TransactionDataSet();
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
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class TranLinesDataTable :global::System.Data.DataTable, global::System.Collections.IEnumerable {
            
            private global::System.Data.DataColumn columnKey;

            private global::System.Data.DataColumn columnDate;

            private global::System.Data.DataColumn columnTransactionType;

            private global::System.Data.DataColumn columnDocument;

            private global::System.Data.DataColumn columnLine;

            private global::System.Data.DataColumn columnDocumentMain;

            private global::System.Data.DataColumn columnDocumentNumber;

            private global::System.Data.DataColumn columnAccount;

            private global::System.Data.DataColumn columnAccountType;

            private global::System.Data.DataColumn columnAmount;

            private global::System.Data.DataColumn columnNoPost;

            private global::System.Data.DataColumn columnEntity;

            private global::System.Data.DataColumn columnEntityType;

            private global::System.Data.DataColumn columnEntity2;

            private global::System.Data.DataColumn columnEntity2Type;

            private global::System.Data.DataColumn columnClass;

            private global::System.Data.DataColumn columnItem;

            private global::System.Data.DataColumn columnItemType;

            private global::System.Data.DataColumn columnItemCount;

            private global::System.Data.DataColumn columnUnitPrice;

            private global::System.Data.DataColumn columnDebitCOGS;

            private global::System.Data.DataColumn columnAccountAsset;

            private global::System.Data.DataColumn columnAccountCOGS;

            private global::System.Data.DataColumn columnItemValueAdjustment;

            private global::System.Data.DataColumn columnReceivedCount;

            private global::System.Data.DataColumn columnDue;

            private global::System.Data.DataColumn columnShip;

            private global::System.Data.DataColumn columnPaid;

            private global::System.Data.DataColumn columnBalanceDue;

            private global::System.Data.DataColumn columnIsReceived;

            private global::System.Data.DataColumn columnIsInvoiced;

            private global::System.Data.DataColumn columnPaymentMethod;

            private global::System.Data.DataColumn columnCleared;

            private global::System.Data.DataColumn columnSalesTaxKey;

            private global::System.Data.DataColumn columnAutoTax;

            private global::System.Data.DataColumn columnToPrint;

            private global::System.Data.DataColumn columnToSend;

            private global::System.Data.DataColumn columnPaymentItem;

            private global::System.Data.DataColumn columnPaymentItemType;

            private global::System.Data.DataColumn columnWageBase;

            private global::System.Data.DataColumn columnYearToDate;

            private global::System.Data.DataColumn columnMemo;

            private global::System.Data.DataColumn columnCustomDate;

            private global::System.Data.DataColumn columnCustomField1;

            private global::System.Data.DataColumn columnCustomField2;

            private global::System.Data.DataColumn columnCustomField3;

            private global::System.Data.DataColumn columnCustomField4;

            private global::System.Data.DataColumn columnCustomField5;

            private global::System.Data.DataColumn columnCustomField6;

            private global::System.Data.DataColumn columnNextTransaction;

            private global::System.Data.DataColumn columnOrignalKey;

            private global::System.Data.DataColumn columnIsClosed;

            private global::System.Data.DataColumn columnInvoicedCount;

            private global::System.Data.DataColumn columnDocKey;

            private global::System.Data.DataColumn columnNetAmount;

            private global::System.Data.DataColumn columnTaxCode;

            private global::System.Data.DataColumn columnOriginalKey;

            private global::System.Data.DataColumn columnPayMeth;

            private global::System.Data.DataColumn columnCustJob;

            private global::System.Data.DataColumn columnAmountForeignCurr;

            private global::System.Data.DataColumn columnBalanceDueForeignCurr;

            private global::System.Data.DataColumn columnExchangeRate;

            private global::System.Data.DataColumn columnHomeAmount;

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public TranLinesDataTable() {
                this.TableName = "TranLines";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal TranLinesDataTable(global::System.Data.DataTable table) {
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
            protected TranLinesDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : 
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
            public global::System.Data.DataColumn DateColumn {
                get {
                    return this.columnDate;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn TransactionTypeColumn {
                get {
                    return this.columnTransactionType;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn DocumentColumn {
                get {
                    return this.columnDocument;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn LineColumn {
                get {
                    return this.columnLine;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn DocumentMainColumn {
                get {
                    return this.columnDocumentMain;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn DocumentNumberColumn {
                get {
                    return this.columnDocumentNumber;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn AccountColumn {
                get {
                    return this.columnAccount;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn AccountTypeColumn {
                get {
                    return this.columnAccountType;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn AmountColumn {
                get {
                    return this.columnAmount;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn NoPostColumn {
                get {
                    return this.columnNoPost;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn EntityColumn {
                get {
                    return this.columnEntity;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn EntityTypeColumn {
                get {
                    return this.columnEntityType;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn Entity2Column {
                get {
                    return this.columnEntity2;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn Entity2TypeColumn {
                get {
                    return this.columnEntity2Type;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn ClassColumn {
                get {
                    return this.columnClass;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn ItemColumn {
                get {
                    return this.columnItem;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn ItemTypeColumn {
                get {
                    return this.columnItemType;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn ItemCountColumn {
                get {
                    return this.columnItemCount;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn UnitPriceColumn {
                get {
                    return this.columnUnitPrice;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn DebitCOGSColumn {
                get {
                    return this.columnDebitCOGS;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn AccountAssetColumn {
                get {
                    return this.columnAccountAsset;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn AccountCOGSColumn {
                get {
                    return this.columnAccountCOGS;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn ItemValueAdjustmentColumn {
                get {
                    return this.columnItemValueAdjustment;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn ReceivedCountColumn {
                get {
                    return this.columnReceivedCount;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn DueColumn {
                get {
                    return this.columnDue;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn ShipColumn {
                get {
                    return this.columnShip;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn PaidColumn {
                get {
                    return this.columnPaid;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn BalanceDueColumn {
                get {
                    return this.columnBalanceDue;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn IsReceivedColumn {
                get {
                    return this.columnIsReceived;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn IsInvoicedColumn {
                get {
                    return this.columnIsInvoiced;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn PaymentMethodColumn {
                get {
                    return this.columnPaymentMethod;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn ClearedColumn {
                get {
                    return this.columnCleared;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn SalesTaxKeyColumn {
                get {
                    return this.columnSalesTaxKey;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn AutoTaxColumn {
                get {
                    return this.columnAutoTax;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn ToPrintColumn {
                get {
                    return this.columnToPrint;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn ToSendColumn {
                get {
                    return this.columnToSend;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn PaymentItemColumn {
                get {
                    return this.columnPaymentItem;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn PaymentItemTypeColumn {
                get {
                    return this.columnPaymentItemType;
                }
            }
        }
    }
}

#pragma warning restore 1591
