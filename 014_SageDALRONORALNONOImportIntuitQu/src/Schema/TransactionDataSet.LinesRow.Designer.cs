#pragma warning disable 1591

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema {
    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    public partial class TransactionDataSet : global::System.Data.DataSet {
        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class TranLinesRow : global::System.Data.DataRow {
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public string PaymentItemType {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.PaymentItemTypeColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'PaymentItemType\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.PaymentItemTypeColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public decimal WageBase {
                get {
                    try {
                        return ((decimal)(this[this.tableTranLines.WageBaseColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'WageBase\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.WageBaseColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public decimal YearToDate {
                get {
                    try {
                        return ((decimal)(this[this.tableTranLines.YearToDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'YearToDate\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.YearToDateColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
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

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public global::System.DateTime CustomDate {
                get {
                    try {
                        return ((global::System.DateTime)(this[this.tableTranLines.CustomDateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CustomDate\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.CustomDateColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public string CustomField1 {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.CustomField1Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CustomField1\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.CustomField1Column] = value;
                }
            }
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public string CustomField2 {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.CustomField2Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CustomField2\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.CustomField2Column] = value;
                }
            }
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public string CustomField3 {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.CustomField3Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CustomField3\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.CustomField3Column] = value;
                }
            }
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public string CustomField4 {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.CustomField4Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CustomField4\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.CustomField4Column] = value;
                }
            }
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public string CustomField5 {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.CustomField5Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CustomField5\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.CustomField5Column] = value;
                }
            }
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public string CustomField6 {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.CustomField6Column]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'CustomField6\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.CustomField6Column] = value;
                }
            }
            [global::System.Diagnostics.DebuggerNonUserCode()]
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
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public int OrignalKey {
                get {
                    try {
                        return ((int)(this[this.tableTranLines.OrignalKeyColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'OrignalKey\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.OrignalKeyColumn] = value;
                }
            }
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public string IsClosed {
                get {
                    try {
                        return ((string)(this[this.tableTranLines.IsClosedColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'IsClosed\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.IsClosedColumn] = value;
                }
            }
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public decimal InvoicedCount {
                get {
                    try {
                        return ((decimal)(this[this.tableTranLines.InvoicedCountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'InvoicedCount\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.InvoicedCountColumn] = value;
                }
            }
            [global::System.Diagnostics.DebuggerNonUserCode()]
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
            [global::System.Diagnostics.DebuggerNonUserCode()]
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
            [global::System.Diagnostics.DebuggerNonUserCode()]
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
            [global::System.Diagnostics.DebuggerNonUserCode()]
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
            [global::System.Diagnostics.DebuggerNonUserCode()]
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
            [global::System.Diagnostics.DebuggerNonUserCode()]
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
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public decimal AmountForeignCurr {
                get {
                    try {
                        return ((decimal)(this[this.tableTranLines.AmountForeignCurrColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'AmountForeignCurr\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.AmountForeignCurrColumn] = value;
                }
            }
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public decimal BalanceDueForeignCurr {
                get {
                    try {
                        return ((decimal)(this[this.tableTranLines.BalanceDueForeignCurrColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'BalanceDueForeignCurr\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.BalanceDueForeignCurrColumn] = value;
                }
            }
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public decimal ExchangeRate {
                get {
                    try {
                        return ((decimal)(this[this.tableTranLines.ExchangeRateColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'ExchangeRate\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.ExchangeRateColumn] = value;
                }
            }
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public decimal HomeAmount {
                get {
                    try {
                        return ((decimal)(this[this.tableTranLines.HomeAmountColumn]));
                    }
                    catch (global::System.InvalidCastException e) {
                        throw new global::System.Data.StrongTypingException("The value for column \'HomeAmount\' in table \'TranLines\' is DBNull.", e);
                    }
                }
                set {
                    this[this.tableTranLines.HomeAmountColumn] = value;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsKeyNull() {
                return this.IsNull(this.tableTranLines.KeyColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetKeyNull() {
                this[this.tableTranLines.KeyColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsDateNull() {
                return this.IsNull(this.tableTranLines.DateColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetDateNull() {
                this[this.tableTranLines.DateColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsTransactionTypeNull() {
                return this.IsNull(this.tableTranLines.TransactionTypeColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetTransactionTypeNull() {
                this[this.tableTranLines.TransactionTypeColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsDocumentNull() {
                return this.IsNull(this.tableTranLines.DocumentColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetDocumentNull() {
                this[this.tableTranLines.DocumentColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsLineNull() {
                return this.IsNull(this.tableTranLines.LineColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetLineNull() {
                this[this.tableTranLines.LineColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsDocumentMainNull() {
                return this.IsNull(this.tableTranLines.DocumentMainColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetDocumentMainNull() {
                this[this.tableTranLines.DocumentMainColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsDocumentNumberNull() {
                return this.IsNull(this.tableTranLines.DocumentNumberColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetDocumentNumberNull() {
                this[this.tableTranLines.DocumentNumberColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsAccountNull() {
                return this.IsNull(this.tableTranLines.AccountColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetAccountNull() {
                this[this.tableTranLines.AccountColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsAccountTypeNull() {
                return this.IsNull(this.tableTranLines.AccountTypeColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetAccountTypeNull() {
                this[this.tableTranLines.AccountTypeColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsAmountNull() {
                return this.IsNull(this.tableTranLines.AmountColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetAmountNull() {
                this[this.tableTranLines.AmountColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsNoPostNull() {
                return this.IsNull(this.tableTranLines.NoPostColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetNoPostNull() {
                this[this.tableTranLines.NoPostColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsEntityNull() {
                return this.IsNull(this.tableTranLines.EntityColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetEntityNull() {
                this[this.tableTranLines.EntityColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsEntityTypeNull() {
                return this.IsNull(this.tableTranLines.EntityTypeColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetEntityTypeNull() {
                this[this.tableTranLines.EntityTypeColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsEntity2Null() {
                return this.IsNull(this.tableTranLines.Entity2Column);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetEntity2Null() {
                this[this.tableTranLines.Entity2Column] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsEntity2TypeNull() {
                return this.IsNull(this.tableTranLines.Entity2TypeColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetEntity2TypeNull() {
                this[this.tableTranLines.Entity2TypeColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsClassNull() {
                return this.IsNull(this.tableTranLines.ClassColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetClassNull() {
                this[this.tableTranLines.ClassColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsItemNull() {
                return this.IsNull(this.tableTranLines.ItemColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetItemNull() {
                this[this.tableTranLines.ItemColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsItemTypeNull() {
                return this.IsNull(this.tableTranLines.ItemTypeColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetItemTypeNull() {
                this[this.tableTranLines.ItemTypeColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsItemCountNull() {
                return this.IsNull(this.tableTranLines.ItemCountColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetItemCountNull() {
                this[this.tableTranLines.ItemCountColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsUnitPriceNull() {
                return this.IsNull(this.tableTranLines.UnitPriceColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetUnitPriceNull() {
                this[this.tableTranLines.UnitPriceColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsDebitCOGSNull() {
                return this.IsNull(this.tableTranLines.DebitCOGSColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetDebitCOGSNull() {
                this[this.tableTranLines.DebitCOGSColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsAccountAssetNull() {
                return this.IsNull(this.tableTranLines.AccountAssetColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetAccountAssetNull() {
                this[this.tableTranLines.AccountAssetColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsAccountCOGSNull() {
                return this.IsNull(this.tableTranLines.AccountCOGSColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetAccountCOGSNull() {
                this[this.tableTranLines.AccountCOGSColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsItemValueAdjustmentNull() {
                return this.IsNull(this.tableTranLines.ItemValueAdjustmentColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetItemValueAdjustmentNull() {
                this[this.tableTranLines.ItemValueAdjustmentColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsReceivedCountNull() {
                return this.IsNull(this.tableTranLines.ReceivedCountColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetReceivedCountNull() {
                this[this.tableTranLines.ReceivedCountColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsDueNull() {
                return this.IsNull(this.tableTranLines.DueColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetDueNull() {
                this[this.tableTranLines.DueColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsShipNull() {
                return this.IsNull(this.tableTranLines.ShipColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetShipNull() {
                this[this.tableTranLines.ShipColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsPaidNull() {
                return this.IsNull(this.tableTranLines.PaidColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetPaidNull() {
                this[this.tableTranLines.PaidColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsBalanceDueNull() {
                return this.IsNull(this.tableTranLines.BalanceDueColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetBalanceDueNull() {
                this[this.tableTranLines.BalanceDueColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsIsReceivedNull() {
                return this.IsNull(this.tableTranLines.IsReceivedColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetIsReceivedNull() {
                this[this.tableTranLines.IsReceivedColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsIsInvoicedNull() {
                return this.IsNull(this.tableTranLines.IsInvoicedColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetIsInvoicedNull() {
                this[this.tableTranLines.IsInvoicedColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsPaymentMethodNull() {
                return this.IsNull(this.tableTranLines.PaymentMethodColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetPaymentMethodNull() {
                this[this.tableTranLines.PaymentMethodColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsClearedNull() {
                return this.IsNull(this.tableTranLines.ClearedColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetClearedNull() {
                this[this.tableTranLines.ClearedColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsSalesTaxKeyNull() {
                return this.IsNull(this.tableTranLines.SalesTaxKeyColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetSalesTaxKeyNull() {
                this[this.tableTranLines.SalesTaxKeyColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsAutoTaxNull() {
                return this.IsNull(this.tableTranLines.AutoTaxColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetAutoTaxNull() {
                this[this.tableTranLines.AutoTaxColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsToPrintNull() {
                return this.IsNull(this.tableTranLines.ToPrintColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetToPrintNull() {
                this[this.tableTranLines.ToPrintColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsToSendNull() {
                return this.IsNull(this.tableTranLines.ToSendColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetToSendNull() {
                this[this.tableTranLines.ToSendColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsPaymentItemNull() {
                return this.IsNull(this.tableTranLines.PaymentItemColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetPaymentItemNull() {
                this[this.tableTranLines.PaymentItemColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsPaymentItemTypeNull() {
                return this.IsNull(this.tableTranLines.PaymentItemTypeColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetPaymentItemTypeNull() {
                this[this.tableTranLines.PaymentItemTypeColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsWageBaseNull() {
                return this.IsNull(this.tableTranLines.WageBaseColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetWageBaseNull() {
                this[this.tableTranLines.WageBaseColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsYearToDateNull() {
                return this.IsNull(this.tableTranLines.YearToDateColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetYearToDateNull() {
                this[this.tableTranLines.YearToDateColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsMemoNull() {
                return this.IsNull(this.tableTranLines.MemoColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetMemoNull() {
                this[this.tableTranLines.MemoColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsCustomDateNull() {
                return this.IsNull(this.tableTranLines.CustomDateColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetCustomDateNull() {
                this[this.tableTranLines.CustomDateColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsCustomField1Null() {
                return this.IsNull(this.tableTranLines.CustomField1Column);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetCustomField1Null() {
                this[this.tableTranLines.CustomField1Column] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsCustomField2Null() {
                return this.IsNull(this.tableTranLines.CustomField2Column);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetCustomField2Null() {
                this[this.tableTranLines.CustomField2Column] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsCustomField3Null() {
                return this.IsNull(this.tableTranLines.CustomField3Column);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetCustomField3Null() {
                this[this.tableTranLines.CustomField3Column] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsCustomField4Null() {
                return this.IsNull(this.tableTranLines.CustomField4Column);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetCustomField4Null() {
                this[this.tableTranLines.CustomField4Column] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsCustomField5Null() {
                return this.IsNull(this.tableTranLines.CustomField5Column);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetCustomField5Null() {
                this[this.tableTranLines.CustomField5Column] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsCustomField6Null() {
                return this.IsNull(this.tableTranLines.CustomField6Column);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetCustomField6Null() {
                this[this.tableTranLines.CustomField6Column] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsNextTransactionNull() {
                return this.IsNull(this.tableTranLines.NextTransactionColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetNextTransactionNull() {
                this[this.tableTranLines.NextTransactionColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsOrignalKeyNull() {
                return this.IsNull(this.tableTranLines.OrignalKeyColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetOrignalKeyNull() {
                this[this.tableTranLines.OrignalKeyColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsIsClosedNull() {
                return this.IsNull(this.tableTranLines.IsClosedColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetIsClosedNull() {
                this[this.tableTranLines.IsClosedColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsInvoicedCountNull() {
                return this.IsNull(this.tableTranLines.InvoicedCountColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetInvoicedCountNull() {
                this[this.tableTranLines.InvoicedCountColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsDocKeyNull() {
                return this.IsNull(this.tableTranLines.DocKeyColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetDocKeyNull() {
                this[this.tableTranLines.DocKeyColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsNetAmountNull() {
                return this.IsNull(this.tableTranLines.NetAmountColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetNetAmountNull() {
                this[this.tableTranLines.NetAmountColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsTaxCodeNull() {
                return this.IsNull(this.tableTranLines.TaxCodeColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetTaxCodeNull() {
                this[this.tableTranLines.TaxCodeColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsOriginalKeyNull() {
                return this.IsNull(this.tableTranLines.OriginalKeyColumn);
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void SetOriginalKeyNull() {
                this[this.tableTranLines.OriginalKeyColumn] = global::System.Convert.DBNull;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public bool IsPayMethNull() {
                return this.IsNull(this.tableTranLines.PayMethColumn);
            }
        }
    }
}

#pragma warning restore 1591
