namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema {
    using System;
    
    
    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    public partial class TransactionDataSet : global::System.Data.DataSet {
            
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class TranDocsRow : global::System.Data.DataRow {
            
            private TranDocsDataTable tableTranDocs;
            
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
            public bool IsDocumentNumberNull() {
                return this.IsNull(this.tableTranDocs.DocumentNumberColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetDocumentNumberNull() {
                this[this.tableTranDocs.DocumentNumberColumn] = global::System.Convert.DBNull;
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
            public bool IsCompanyAddress3Null() {
                return this.IsNull(this.tableTranDocs.CompanyAddress3Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCompanyAddress3Null() {
                this[this.tableTranDocs.CompanyAddress3Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCompanyAddress4Null() {
                return this.IsNull(this.tableTranDocs.CompanyAddress4Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCompanyAddress4Null() {
                this[this.tableTranDocs.CompanyAddress4Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCompanyAddress5Null() {
                return this.IsNull(this.tableTranDocs.CompanyAddress5Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCompanyAddress5Null() {
                this[this.tableTranDocs.CompanyAddress5Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCompanyCityNull() {
                return this.IsNull(this.tableTranDocs.CompanyCityColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCompanyCityNull() {
                this[this.tableTranDocs.CompanyCityColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCompanyStateNull() {
                return this.IsNull(this.tableTranDocs.CompanyStateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCompanyStateNull() {
                this[this.tableTranDocs.CompanyStateColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCompanyPostalCodeNull() {
                return this.IsNull(this.tableTranDocs.CompanyPostalCodeColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCompanyPostalCodeNull() {
                this[this.tableTranDocs.CompanyPostalCodeColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsDocumentNumber2Null() {
                return this.IsNull(this.tableTranDocs.DocumentNumber2Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetDocumentNumber2Null() {
                this[this.tableTranDocs.DocumentNumber2Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsFirstTransactionNull() {
                return this.IsNull(this.tableTranDocs.FirstTransactionColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetFirstTransactionNull() {
                this[this.tableTranDocs.FirstTransactionColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsTermsNull() {
                return this.IsNull(this.tableTranDocs.TermsColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetTermsNull() {
                this[this.tableTranDocs.TermsColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsSalesRepKeyNull() {
                return this.IsNull(this.tableTranDocs.SalesRepKeyColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetSalesRepKeyNull() {
                this[this.tableTranDocs.SalesRepKeyColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsShipmentMethodNull() {
                return this.IsNull(this.tableTranDocs.ShipmentMethodColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetShipmentMethodNull() {
                this[this.tableTranDocs.ShipmentMethodColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsFobNull() {
                return this.IsNull(this.tableTranDocs.FobColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetFobNull() {
                this[this.tableTranDocs.FobColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomerMessageNull() {
                return this.IsNull(this.tableTranDocs.CustomerMessageColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomerMessageNull() {
                this[this.tableTranDocs.CustomerMessageColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsDocumentMessageNull() {
                return this.IsNull(this.tableTranDocs.DocumentMessageColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetDocumentMessageNull() {
                this[this.tableTranDocs.DocumentMessageColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomField1Null() {
                return this.IsNull(this.tableTranDocs.CustomField1Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomField1Null() {
                this[this.tableTranDocs.CustomField1Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomField2Null() {
                return this.IsNull(this.tableTranDocs.CustomField2Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomField2Null() {
                this[this.tableTranDocs.CustomField2Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomField3Null() {
                return this.IsNull(this.tableTranDocs.CustomField3Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomField3Null() {
                this[this.tableTranDocs.CustomField3Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomField4Null() {
                return this.IsNull(this.tableTranDocs.CustomField4Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomField4Null() {
                this[this.tableTranDocs.CustomField4Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomField5Null() {
                return this.IsNull(this.tableTranDocs.CustomField5Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomField5Null() {
                this[this.tableTranDocs.CustomField5Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomField6Null() {
                return this.IsNull(this.tableTranDocs.CustomField6Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomField6Null() {
                this[this.tableTranDocs.CustomField6Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomField7Null() {
                return this.IsNull(this.tableTranDocs.CustomField7Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomField7Null() {
                this[this.tableTranDocs.CustomField7Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCustomField8Null() {
                return this.IsNull(this.tableTranDocs.CustomField8Column);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCustomField8Null() {
                this[this.tableTranDocs.CustomField8Column] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsLastNull() {
                return this.IsNull(this.tableTranDocs.LastColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetLastNull() {
                this[this.tableTranDocs.LastColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsFirstNull() {
                return this.IsNull(this.tableTranDocs.FirstColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetFirstNull() {
                this[this.tableTranDocs.FirstColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsSickHoursNull() {
                return this.IsNull(this.tableTranDocs.SickHoursColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetSickHoursNull() {
                this[this.tableTranDocs.SickHoursColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsMemoNull() {
                return this.IsNull(this.tableTranDocs.MemoColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetMemoNull() {
                this[this.tableTranDocs.MemoColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsVacationHoursNull() {
                return this.IsNull(this.tableTranDocs.VacationHoursColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetVacationHoursNull() {
                this[this.tableTranDocs.VacationHoursColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsFirstLinkNull() {
                return this.IsNull(this.tableTranDocs.FirstLinkColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetFirstLinkNull() {
                this[this.tableTranDocs.FirstLinkColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCurrencyNull() {
                return this.IsNull(this.tableTranDocs.CurrencyColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCurrencyNull() {
                this[this.tableTranDocs.CurrencyColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsShipDateNull() {
                return this.IsNull(this.tableTranDocs.ShipDateColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetShipDateNull() {
                this[this.tableTranDocs.ShipDateColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCountryNull() {
                return this.IsNull(this.tableTranDocs.CountryColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCountryNull() {
                this[this.tableTranDocs.CountryColumn] = global::System.Convert.DBNull;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public bool IsCompanyCountryNull() {
                return this.IsNull(this.tableTranDocs.CompanyCountryColumn);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void SetCompanyCountryNull() {
                this[this.tableTranDocs.CompanyCountryColumn] = global::System.Convert.DBNull;
            }
        }
        
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        public partial class TranLinesRow : global::System.Data.DataRow {
            
            private TranLinesDataTable tableTranLines;

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal TranLinesRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableTranLines = ((TranLinesDataTable)(this.Table));
            }
            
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
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Document {
                get {
                    try {
                        return ((int)(this[this.tableTranLines.DocumentColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Document\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.DocumentColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Line {
                get {
                    try {
                        return ((int)(this[this.tableTranLines.LineColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Line\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.LineColumn] = value;
                }
            }
            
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
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string NoPost {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.NoPostColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'NoPost\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.NoPostColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public uint Entity {
                get {
                    try {
                        return ((uint)(this[this.tableTranLines.EntityColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Entity\' in table \'TranLines\' is DBNull.", e);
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
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'EntityType\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.EntityTypeColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public uint Entity2 {
                get {
                    try {
                        return ((uint)(this[this.tableTranLines.Entity2Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Entity2\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.Entity2Column] = value;
                }
            }
            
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
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int Class {
                get {
                    try {
                        return ((int)(this[this.tableTranLines.ClassColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Class\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.ClassColumn] = value;
                }
            }
            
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
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ItemValueAdjustment {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.ItemValueAdjustmentColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ItemValueAdjustment\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.ItemValueAdjustmentColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public decimal ReceivedCount {
                get {
                    try {
                        return ((decimal)(this[this.tableTranLines.ReceivedCountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ReceivedCount\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.ReceivedCountColumn] = value;
                }
            }
            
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
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string IsReceived {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.IsReceivedColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'IsReceived\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.IsReceivedColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string IsInvoiced {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.IsInvoicedColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'IsInvoiced\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.IsInvoicedColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int PaymentMethod {
                get {
                    try {
                        return ((int)(this[this.tableTranLines.PaymentMethodColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PaymentMethod\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.PaymentMethodColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string Cleared {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.ClearedColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'Cleared\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.ClearedColumn] = value;
                }
            }
            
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
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ToPrint {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.ToPrintColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ToPrint\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.ToPrintColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public string ToSend {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.ToSendColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ToSend\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.ToSendColumn] = value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public int PaymentItem {
                get {
                    try {
                        return ((int)(this[this.tableTranLines.PaymentItemColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PaymentItem\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.PaymentItemColumn] = value;
                }
            }
        }
    }
}

#pragma warning restore 1591
