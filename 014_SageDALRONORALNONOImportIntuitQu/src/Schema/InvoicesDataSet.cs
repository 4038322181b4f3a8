#pragma warning disable 1591

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema {
    
    
    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    public partial class InvoicesDataSet : global::System.Data.DataSet, ITransactionLinkFromDataSet, ITransactionDataSet {
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class TranDocsRow : global::System.Data.DataRow, ITransDocRow {
            /// <summary>
            /// Null test for the third company address line. It reads through the tableTranDocs
            /// field, which caches the typed TranDocs table, so no column lookup by name happens on
            /// each call.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCompanyAddress3Null() {
                // DataRow.IsNull(DataColumn) returns true when the cell holds DBNull. Calling this
                // first lets a caller skip the typed getter, which would throw on DBNull instead
                // of returning a default value.
                return this.IsNull(this.tableTranDocs.CompanyAddress3Column);
            }
            
            /// <summary>
            /// Clears the third company address line by storing DBNull. Empty text is a real value,
            /// not DBNull, so setting the column to an empty string does not make
            /// IsCompanyAddress3Null return true.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCompanyAddress3Null() {
                // Convert.DBNull is the same singleton as DBNull.Value. Any DataColumn accepts it
                // no matter what its DataType is, unless the column is set to disallow nulls.
                this[this.tableTranDocs.CompanyAddress3Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCompanyAddress4Null() {
                // Returns true only when the fourth company address cell holds DBNull. A blank
                // string or whitespace counts as a value here.
                return this.IsNull(this.tableTranDocs.CompanyAddress4Column);
            }
            
            /// <summary>
            /// Stores DBNull in the fourth company address line. Later reads through a typed getter
            /// for this column would raise StrongTypingException until a value is assigned again.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCompanyAddress4Null() {
                // The assignment goes through the DataRow indexer, so the row's current version
                // records the change in the same way as any other edit.
                this[this.tableTranDocs.CompanyAddress4Column] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for the fifth and last company address line of the document row.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCompanyAddress5Null() {
                return this.IsNull(this.tableTranDocs.CompanyAddress5Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCompanyAddress5Null() {
                this[this.tableTranDocs.CompanyAddress5Column] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for the company city column of the document row.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCompanyCityNull() {
                return this.IsNull(this.tableTranDocs.CompanyCityColumn);
            }
            
            /// <summary>
            /// Clears the company city. This only changes this row's cell and has no effect on
            /// other documents in the table.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCompanyCityNull() {
                this[this.tableTranDocs.CompanyCityColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for the company state column.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCompanyStateNull() {
                return this.IsNull(this.tableTranDocs.CompanyStateColumn);
            }
            
            /// <summary>
            /// Stores DBNull in the company state column of this document row.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCompanyStateNull() {
                this[this.tableTranDocs.CompanyStateColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for the company postal code. The check is on DBNull only, so a postal code
            /// held as an empty string is reported as present.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCompanyPostalCodeNull() {
                return this.IsNull(this.tableTranDocs.CompanyPostalCodeColumn);
            }
            
            /// <summary>
            /// Clears the company postal code of this document row.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCompanyPostalCodeNull() {
                this[this.tableTranDocs.CompanyPostalCodeColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Tests the document-level Date column of TranDocs. TranLinesRow has its own
            /// IsDateNull, which works on the separate Date column of TranLines. The two never read
            /// each other's cells.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsDateNull() {
                return this.IsNull(this.tableTranDocs.DateColumn);
            }
            
            /// <summary>
            /// Clears the document date in TranDocs only. Line rows that carry their own Date keep
            /// their values.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetDateNull() {
                this[this.tableTranDocs.DateColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Tests the document number in TranDocs. This column is separate from DocumentNumber2
            /// and from the DocumentNumber column of TranLines.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsDocumentNumberNull() {
                return this.IsNull(this.tableTranDocs.DocumentNumberColumn);
            }
            
            /// <summary>
            /// Clears the primary document number of this document row.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetDocumentNumberNull() {
                this[this.tableTranDocs.DocumentNumberColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for the second document number column. It is independent of
            /// DocumentNumber, so one can be DBNull while the other holds a value.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsDocumentNumber2Null() {
                return this.IsNull(this.tableTranDocs.DocumentNumber2Column);
            }
            
            /// <summary>
            /// Clears only the second document number and leaves DocumentNumber as it is.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetDocumentNumber2Null() {
                this[this.tableTranDocs.DocumentNumber2Column] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for the sales rep key column of the document.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsSalesRepKeyNull() {
                return this.IsNull(this.tableTranDocs.SalesRepKeyColumn);
            }
            
            /// <summary>
            /// Stores DBNull in the sales rep key of this document row.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetSalesRepKeyNull() {
                this[this.tableTranDocs.SalesRepKeyColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for the shipment method column.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsShipmentMethodNull() {
                return this.IsNull(this.tableTranDocs.ShipmentMethodColumn);
            }
            
            /// <summary>
            /// Clears the shipment method of this document row.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetShipmentMethodNull() {
                this[this.tableTranDocs.ShipmentMethodColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for the terms column.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsTermsNull() {
                return this.IsNull(this.tableTranDocs.TermsColumn);
            }
            
            /// <summary>
            /// Stores DBNull in the terms column.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetTermsNull() {
                this[this.tableTranDocs.TermsColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for the customer message column.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomerMessageNull() {
                return this.IsNull(this.tableTranDocs.CustomerMessageColumn);
            }
            
            /// <summary>
            /// Clears the customer message of this document row.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomerMessageNull() {
                this[this.tableTranDocs.CustomerMessageColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Tests the transaction type at document level. TranLinesRow exposes a TransactionType
            /// property of its own on the line table.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsTransactionTypeNull() {
                return this.IsNull(this.tableTranDocs.TransactionTypeColumn);
            }
            
            /// <summary>
            /// Clears the document's transaction type. Line rows keep whatever they store in their
            /// own TransactionType column.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetTransactionTypeNull() {
                this[this.tableTranDocs.TransactionTypeColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for the document memo. TranLines has a separate Memo column, tested by
            /// TranLinesRow.IsMemoNull.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsMemoNull() {
                return this.IsNull(this.tableTranDocs.MemoColumn);
            }
            
            /// <summary>
            /// Clears the document memo without affecting the memo of any line.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetMemoNull() {
                this[this.tableTranDocs.MemoColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for the FirstTransaction column of the document row.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsFirstTransactionNull() {
                return this.IsNull(this.tableTranDocs.FirstTransactionColumn);
            }
            
            /// <summary>
            /// Stores DBNull in FirstTransaction for this document.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetFirstTransactionNull() {
                this[this.tableTranDocs.FirstTransactionColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for the currency column.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCurrencyNull() {
                return this.IsNull(this.tableTranDocs.CurrencyColumn);
            }
            
            /// <summary>
            /// Clears the currency column of this document row.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCurrencyNull() {
                this[this.tableTranDocs.CurrencyColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for the company country. It is a separate column from Country, which the
            /// next pair of methods works on.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCompanyCountryNull() {
                return this.IsNull(this.tableTranDocs.CompanyCountryColumn);
            }
            
            /// <summary>
            /// Clears only the company country and leaves Country as it is.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCompanyCountryNull() {
                this[this.tableTranDocs.CompanyCountryColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for the Country column, kept apart from CompanyCountry.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCountryNull() {
                return this.IsNull(this.tableTranDocs.CountryColumn);
            }
            
            /// <summary>
            /// Stores DBNull in Country and leaves CompanyCountry as it is.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCountryNull() {
                this[this.tableTranDocs.CountryColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for the document ship date. On line rows the counterpart column is Ship,
            /// tested by IsShipNull.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsShipDateNull() {
                return this.IsNull(this.tableTranDocs.ShipDateColumn);
            }
            
            /// <summary>
            /// Clears the document ship date. This is the last null pair of TranDocsRow.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetShipDateNull() {
                this[this.tableTranDocs.ShipDateColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class TranLinesRow : global::System.Data.DataRow, ITransLinesRow {
            /// <summary>
            /// Caches the owning table, already cast to TranLinesDataTable, so every property can
            /// reach its DataColumn through a field instead of a lookup by name. It is set once in
            /// the constructor and never reassigned.
            /// </summary>
            private TranLinesDataTable tableTranLines;
            
            /// <summary>
            /// Rows are not created with new from outside the assembly. DataTable's row-creation
            /// machinery passes a DataRowBuilder, which base(rb) uses to attach the row to its
            /// table.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal TranLinesRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                // The cast runs once per row. It throws InvalidCastException if the builder
                // belongs to a table that is not a TranLinesDataTable, so the row's Table must
                // already be set when this line runs.
                this.tableTranLines = ((TranLinesDataTable)(this.Table));
            }
            
            /// <summary>
            /// Entity is stored as uint. Unboxing in C# needs the exact boxed type, so the column's
            /// DataType has to be UInt32. A boxed int would fail to cast here even if its value is
            /// positive.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public uint Entity {
                get {
                    try {
                        // Reading a DBNull cell fails at this unboxing cast with
                        // InvalidCastException. The catch below turns that into
                        // StrongTypingException.
                        return ((uint)(this[this.tableTranLines.EntityColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        // StrongTypingException keeps the original cast error as its inner
                        // exception. The message names the column and the table, so a failure in a
                        // large import can be traced back to the cell that caused it.
                        throw new global::System.Data.StrongTypingException("The value for column \'Entity\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    // The DataRow indexer converts the value to the column's DataType and stores
                    // it in the current version. To clear the cell, call SetEntityNull, because a
                    // uint cannot hold DBNull.
                    this[this.tableTranLines.EntityColumn] = value;
                }
            }
            
            /// <summary>
            /// Date of the line as DateTime. Example: a new line row whose Date was never set holds
            /// DBNull, so IsDateNull() returns true and this getter throws StrongTypingException.
            /// After Date = new DateTime(2000, 1, 31), the getter returns that value.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime Date {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableTranLines.DateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Date\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.DateColumn] = value;
                }
            }
            
            /// <summary>
            /// Line-level document number as string. The getter throws on DBNull instead of
            /// returning null, so a missing number and an empty string stay distinct.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string DocumentNumber {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.DocumentNumberColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'DocumentNumber\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.DocumentNumberColumn] = value;
                }
            }
            
            /// <summary>
            /// Line number of the row, held as uint, so negative values cannot be stored through
            /// this property.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public uint Line {
                get {
                    try {
                        return ((uint)(this[this.tableTranLines.LineColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Line\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.LineColumn] = value;
                }
            }
            
            /// <summary>
            /// Key of the line as a signed int. This differs from Entity and Line, which are uint,
            /// so the column's DataType must be Int32 for the unboxing to succeed.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Key {
                get {
                    try {
                        return ((int)(this[this.tableTranLines.KeyColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Key\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.KeyColumn] = value;
                }
            }
            
            /// <summary>
            /// NextTransaction is an int column. Like every other property, reading it on DBNull
            /// throws rather than returning 0.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int NextTransaction {
                get {
                    try {
                        return ((int)(this[this.tableTranLines.NextTransactionColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'NextTransaction\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.NextTransactionColumn] = value;
                }
            }
            
            /// <summary>
            /// Ship date of the line. This column is separate from the ShipDate column of TranDocs.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime Ship {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableTranLines.ShipColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Ship\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.ShipColumn] = value;
                }
            }
            
            /// <summary>
            /// Account held as uint, while AccountAsset and AccountCOGS below are int. Each column
            /// must be declared with the matching CLR type.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public uint Account {
                get {
                    try {
                        return ((uint)(this[this.tableTranLines.AccountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Account\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.AccountColumn] = value;
                }
            }
            
            /// <summary>
            /// AccountType is held as text and read back exactly as stored.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string AccountType {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.AccountTypeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'AccountType\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.AccountTypeColumn] = value;
                }
            }
            
            /// <summary>
            /// Item held as uint. Use IsItemNull to tell a line with no item from one with item 0.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public uint Item {
                get {
                    try {
                        return ((uint)(this[this.tableTranLines.ItemColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Item\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.ItemColumn] = value;
                }
            }
            
            /// <summary>
            /// ItemCount is decimal, so fractional quantities such as 2.5 are stored without binary
            /// rounding.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public decimal ItemCount {
                get {
                    try {
                        return ((decimal)(this[this.tableTranLines.ItemCountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ItemCount\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.ItemCountColumn] = value;
                }
            }
            
            /// <summary>
            /// UnitPrice is typed as string while Amount is decimal. Callers that do arithmetic
            /// with it must parse it themselves.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string UnitPrice {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.UnitPriceColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'UnitPrice\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.UnitPriceColumn] = value;
                }
            }
            
            /// <summary>
            /// Amount of the line as decimal. Example: after Amount = 12.50m, IsAmountNull()
            /// returns false and this getter returns 12.50. After SetAmountNull(), the getter
            /// throws StrongTypingException again.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public decimal Amount {
                get {
                    try {
                        return ((decimal)(this[this.tableTranLines.AmountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Amount\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.AmountColumn] = value;
                }
            }
            
            /// <summary>
            /// DocumentMain is a text column of the line. This property only stores and returns the
            /// value and does no lookup.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string DocumentMain {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.DocumentMainColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'DocumentMain\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.DocumentMainColumn] = value;
                }
            }
            
            /// <summary>
            /// Due date of the line as DateTime. It throws on DBNull like the other date
            /// properties.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public System.DateTime Due {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableTranLines.DueColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Due\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.DueColumn] = value;
                }
            }
            
            /// <summary>
            /// DebitCOGS is a decimal column of the line, stored and returned unchanged.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public decimal DebitCOGS {
                get {
                    try {
                        return ((decimal)(this[this.tableTranLines.DebitCOGSColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'DebitCOGS\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.DebitCOGSColumn] = value;
                }
            }
            
            /// <summary>
            /// AccountAsset is an int column, unlike the uint Account column.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int AccountAsset {
                get {
                    try {
                        return ((int)(this[this.tableTranLines.AccountAssetColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'AccountAsset\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.AccountAssetColumn] = value;
                }
            }
            
            /// <summary>
            /// AccountCOGS is an int column, paired in type with AccountAsset.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int AccountCOGS {
                get {
                    try {
                        return ((int)(this[this.tableTranLines.AccountCOGSColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'AccountCOGS\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.AccountCOGSColumn] = value;
                }
            }
            
            /// <summary>
            /// EntityType is text that sits alongside the numeric Entity column. The two are set
            /// and cleared independently.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string EntityType {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.EntityTypeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'EntityType\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.EntityTypeColumn] = value;
                }
            }
            
            /// <summary>
            /// CountMiscellaneous is decimal, like ItemCount.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public decimal CountMiscellaneous {
                get {
                    try {
                        return ((decimal)(this[this.tableTranLines.CountMiscellaneousColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CountMiscellaneous\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.CountMiscellaneousColumn] = value;
                }
            }
            
            /// <summary>
            /// BalanceDue is decimal. Reading it on DBNull throws, so an unset balance is not
            /// silently treated as zero.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public decimal BalanceDue {
                get {
                    try {
                        return ((decimal)(this[this.tableTranLines.BalanceDueColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'BalanceDue\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.BalanceDueColumn] = value;
                }
            }
            
            /// <summary>
            /// Line memo, separate from the document-level Memo column of TranDocs.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Memo {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.MemoColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Memo\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.MemoColumn] = value;
                }
            }
            
            /// <summary>
            /// ItemType is text stored next to the numeric Item column.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ItemType {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.ItemTypeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ItemType\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.ItemTypeColumn] = value;
                }
            }
            
            /// <summary>
            /// Paid is typed as string, not bool. Whatever text was stored is returned unchanged.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Paid {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.PaidColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Paid\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.PaidColumn] = value;
                }
            }
            
            /// <summary>
            /// SalesTaxKey is an int column of the line.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int SalesTaxKey {
                get {
                    try {
                        return ((int)(this[this.tableTranLines.SalesTaxKeyColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'SalesTaxKey\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.SalesTaxKeyColumn] = value;
                }
            }
            
            /// <summary>
            /// Line-level transaction type, independent of the document's TransactionType column.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string TransactionType {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.TransactionTypeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TransactionType\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.TransactionTypeColumn] = value;
                }
            }
            
            /// <summary>
            /// NetAmount is a decimal column kept separately from Amount. Neither property derives
            /// its value from the other.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public decimal NetAmount {
                get {
                    try {
                        return ((decimal)(this[this.tableTranLines.NetAmountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'NetAmount\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.NetAmountColumn] = value;
                }
            }
            
            /// <summary>
            /// Entity2 is int, whereas Entity is uint, so a value copied between them may need an
            /// explicit conversion.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Entity2 {
                get {
                    try {
                        return ((int)(this[this.tableTranLines.Entity2Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Entity2\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.Entity2Column] = value;
                }
            }
            
            /// <summary>
            /// DocKey is an int column of the line.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int DocKey {
                get {
                    try {
                        return ((int)(this[this.tableTranLines.DocKeyColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'DocKey\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.DocKeyColumn] = value;
                }
            }
            
            /// <summary>
            /// TaxCode is an int column of the line.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int TaxCode {
                get {
                    try {
                        return ((int)(this[this.tableTranLines.TaxCodeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'TaxCode\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.TaxCodeColumn] = value;
                }
            }
            
            /// <summary>
            /// AutoTax is held as string and read back exactly as stored.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string AutoTax {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.AutoTaxColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'AutoTax\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.AutoTaxColumn] = value;
                }
            }
            
            /// <summary>
            /// PayMeth is held as uint.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public uint PayMeth {
                get {
                    try {
                        return ((uint)(this[this.tableTranLines.PayMethColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PayMeth\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.PayMethColumn] = value;
                }
            }
            
            /// <summary>
            /// OriginalKey is an int column, stored next to Key.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int OriginalKey {
                get {
                    try {
                        return ((int)(this[this.tableTranLines.OriginalKeyColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'OriginalKey\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.OriginalKeyColumn] = value;
                }
            }
            
            /// <summary>
            /// Entity2Type is text paired with the numeric Entity2 column.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Entity2Type {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.Entity2TypeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Entity2Type\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.Entity2TypeColumn] = value;
                }
            }
            
            /// <summary>
            /// CustJob is an int column and the last typed property of the line row.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int CustJob {
                get {
                    try {
                        return ((int)(this[this.tableTranLines.CustJobColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CustJob\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.CustJobColumn] = value;
                }
            }
            
            /// <summary>
            /// Null test for Entity. Call it before reading Entity, because that getter throws
            /// StrongTypingException on DBNull.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsEntityNull() {
                return this.IsNull(this.tableTranLines.EntityColumn);
            }
            
            /// <summary>
            /// The only way to make Entity DBNull again, since a uint value cannot represent it.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetEntityNull() {
                this[this.tableTranLines.EntityColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Tests the line's Date cell in TranLines, not the Date column of TranDocs.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsDateNull() {
                return this.IsNull(this.tableTranLines.DateColumn);
            }
            
            /// <summary>
            /// Stores DBNull in the line date. Later reads of Date throw until a new value is
            /// assigned.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetDateNull() {
                this[this.tableTranLines.DateColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for the line's document number.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsDocumentNumberNull() {
                return this.IsNull(this.tableTranLines.DocumentNumberColumn);
            }
            
            /// <summary>
            /// Clears the line's document number.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetDocumentNumberNull() {
                this[this.tableTranLines.DocumentNumberColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for the line number.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsLineNull() {
                return this.IsNull(this.tableTranLines.LineColumn);
            }
            
            /// <summary>
            /// Clears the line number.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetLineNull() {
                this[this.tableTranLines.LineColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for Key.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsKeyNull() {
                return this.IsNull(this.tableTranLines.KeyColumn);
            }
            
            /// <summary>
            /// Stores DBNull in Key.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetKeyNull() {
                this[this.tableTranLines.KeyColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for NextTransaction.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsNextTransactionNull() {
                return this.IsNull(this.tableTranLines.NextTransactionColumn);
            }
            
            /// <summary>
            /// Clears NextTransaction.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetNextTransactionNull() {
                this[this.tableTranLines.NextTransactionColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for the line's Ship date.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsShipNull() {
                return this.IsNull(this.tableTranLines.ShipColumn);
            }
            
            /// <summary>
            /// Clears the Ship date of this line.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetShipNull() {
                this[this.tableTranLines.ShipColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for Account.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAccountNull() {
                return this.IsNull(this.tableTranLines.AccountColumn);
            }
            
            /// <summary>
            /// Clears Account.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAccountNull() {
                this[this.tableTranLines.AccountColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for AccountType.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAccountTypeNull() {
                return this.IsNull(this.tableTranLines.AccountTypeColumn);
            }
            
            /// <summary>
            /// Clears AccountType.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAccountTypeNull() {
                this[this.tableTranLines.AccountTypeColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for Item. Use it to tell a missing item apart from the value 0.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsItemNull() {
                return this.IsNull(this.tableTranLines.ItemColumn);
            }
            
            /// <summary>
            /// Clears Item.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetItemNull() {
                this[this.tableTranLines.ItemColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for ItemCount.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsItemCountNull() {
                return this.IsNull(this.tableTranLines.ItemCountColumn);
            }
            
            /// <summary>
            /// Clears ItemCount.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetItemCountNull() {
                this[this.tableTranLines.ItemCountColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for UnitPrice. It detects DBNull only; an empty price string counts as
            /// present.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsUnitPriceNull() {
                return this.IsNull(this.tableTranLines.UnitPriceColumn);
            }
            
            /// <summary>
            /// Clears UnitPrice.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetUnitPriceNull() {
                this[this.tableTranLines.UnitPriceColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for Amount.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAmountNull() {
                return this.IsNull(this.tableTranLines.AmountColumn);
            }
            
            /// <summary>
            /// Clears Amount.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAmountNull() {
                this[this.tableTranLines.AmountColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for DocumentMain.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsDocumentMainNull() {
                return this.IsNull(this.tableTranLines.DocumentMainColumn);
            }
            
            /// <summary>
            /// Clears DocumentMain.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetDocumentMainNull() {
                this[this.tableTranLines.DocumentMainColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for Due.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsDueNull() {
                return this.IsNull(this.tableTranLines.DueColumn);
            }
            
            /// <summary>
            /// Clears Due.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetDueNull() {
                this[this.tableTranLines.DueColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for DebitCOGS.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsDebitCOGSNull() {
                return this.IsNull(this.tableTranLines.DebitCOGSColumn);
            }
            
            /// <summary>
            /// Clears DebitCOGS.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetDebitCOGSNull() {
                this[this.tableTranLines.DebitCOGSColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for AccountAsset.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAccountAssetNull() {
                return this.IsNull(this.tableTranLines.AccountAssetColumn);
            }
            
            /// <summary>
            /// Clears AccountAsset.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAccountAssetNull() {
                this[this.tableTranLines.AccountAssetColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for AccountCOGS.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsAccountCOGSNull() {
                return this.IsNull(this.tableTranLines.AccountCOGSColumn);
            }
            
            /// <summary>
            /// Clears AccountCOGS.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetAccountCOGSNull() {
                this[this.tableTranLines.AccountCOGSColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for EntityType.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsEntityTypeNull() {
                return this.IsNull(this.tableTranLines.EntityTypeColumn);
            }
            
            /// <summary>
            /// Clears EntityType.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetEntityTypeNull() {
                this[this.tableTranLines.EntityTypeColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for CountMiscellaneous.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCountMiscellaneousNull() {
                return this.IsNull(this.tableTranLines.CountMiscellaneousColumn);
            }
            
            /// <summary>
            /// Clears CountMiscellaneous.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCountMiscellaneousNull() {
                this[this.tableTranLines.CountMiscellaneousColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for BalanceDue.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsBalanceDueNull() {
                return this.IsNull(this.tableTranLines.BalanceDueColumn);
            }
            
            /// <summary>
            /// Clears BalanceDue. Reading BalanceDue afterwards throws rather than returning zero.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetBalanceDueNull() {
                this[this.tableTranLines.BalanceDueColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for the line memo, separate from TranDocsRow.IsMemoNull.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsMemoNull() {
                return this.IsNull(this.tableTranLines.MemoColumn);
            }
            
            /// <summary>
            /// Clears the line memo only.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetMemoNull() {
                this[this.tableTranLines.MemoColumn] = global::System.Convert.DBNull;
            }
            
            /// <summary>
            /// Null test for ItemType, the last null check of the line row.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsItemTypeNull() {
                // Works like the other null tests: it checks the ItemType cell, looked up through
                // the cached table field, for DBNull.
                return this.IsNull(this.tableTranLines.ItemTypeColumn);
            }
        }
    }
}

#pragma warning restore 1591
