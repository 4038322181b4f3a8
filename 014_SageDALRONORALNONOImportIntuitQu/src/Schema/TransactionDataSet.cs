/*
 * Defines part of a strongly typed ADO.NET table of transaction lines, nested in a typed DataSet.
 * InitClass builds the 63 columns in a fixed order, and InitVars re-binds the column fields by
 * name after cloning. The Column properties hand those fields out so callers can avoid string
 * lookups. Rows are made through NewRow, which the base class routes to NewRowFromBuilder to
 * produce TranLinesRow objects, and are filled by position in AddTranLinesRow. The row-event
 * overrides turn the base DataTable notifications into TranLinesRow-typed events.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Xml.Schema;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema {
  /// <summary>
  ///Represents a strongly typed in-memory cache of data.
  ///</summary>
  public partial class TransactionDataSet : DataSet {
    /// <summary>
    ///Represents the strongly named DataTable class.
    ///</summary>
    public partial class TranLinesDataTable : DataTable, global::System.Collections.IEnumerable {
      
      /// <summary>
      /// Each Column property returns the field that InitClass creates or InitVars looks up by
      /// name, so after a Clone these properties point at the clone's own columns. If InitVars
      /// finds no column with the expected name, the field and therefore this property are null.
      /// </summary>
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      public DataColumn WageBaseColumn {
        get {
          return this.columnWageBase;
        }
      }
      
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      public DataColumn YearToDateColumn {
        get {
          return this.columnYearToDate;
        }
      }
      
      /// <summary>
      /// Memo is a string column whose caption is sMemo; the caption is display text only, and
      /// lookups such as InitVars always use the column name.
      /// </summary>
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      public DataColumn MemoColumn {
        get {
          return this.columnMemo;
        }
      }
      
      /// <summary>
      /// CustomDate is a DateTime column, unlike CustomField1 to CustomField6, which are all string
      /// columns.
      /// </summary>
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      public DataColumn CustomDateColumn {
        get {
          return this.columnCustomDate;
        }
      }
      
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      public DataColumn CustomField1Column {
        get {
          return this.columnCustomField1;
        }
      }
      
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      public DataColumn CustomField2Column {
        get {
          return this.columnCustomField2;
        }
      }
      
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      public DataColumn CustomField3Column {
        get {
          return this.columnCustomField3;
        }
      }
      
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      public DataColumn CustomField4Column {
        get {
          return this.columnCustomField4;
        }
      }
      
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      public DataColumn CustomField5Column {
        get {
          return this.columnCustomField5;
        }
      }
      
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      public DataColumn CustomField6Column {
        get {
          return this.columnCustomField6;
        }
      }
      
      /// <summary>
      /// NextTransaction is an int column; InitClass sets no relation or constraint on it, so any
      /// int value is accepted.
      /// </summary>
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      public DataColumn NextTransactionColumn {
        get {
          return this.columnNextTransaction;
        }
      }
      
      /// <summary>
      /// OrignalKey and OriginalKey are two separate int columns with different names, each with
      /// its own field and accessor, so code must pick the right one by name as spelled.
      /// </summary>
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      public DataColumn OrignalKeyColumn {
        get {
          return this.columnOrignalKey;
        }
      }
      
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      public DataColumn IsClosedColumn {
        get {
          return this.columnIsClosed;
        }
      }
      
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      public DataColumn InvoicedCountColumn {
        get {
          return this.columnInvoicedCount;
        }
      }
      
      /// <summary>
      /// DocKey is a different column from Document, although InitClass gives both the caption
      /// kDoc.
      /// </summary>
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      public DataColumn DocKeyColumn {
        get {
          return this.columnDocKey;
        }
      }
      
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      public DataColumn NetAmountColumn {
        get {
          return this.columnNetAmount;
        }
      }
      
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      public DataColumn TaxCodeColumn {
        get {
          return this.columnTaxCode;
        }
      }
      
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      public DataColumn OriginalKeyColumn {
        get {
          return this.columnOriginalKey;
        }
      }
      
      /// <summary>
      /// PayMeth holds a uint while PaymentMethod holds an int; InitClass gives both the caption
      /// kPayMeth, so the caption cannot tell them apart.
      /// </summary>
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      public DataColumn PayMethColumn {
        get {
          return this.columnPayMeth;
        }
      }
      
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      public DataColumn CustJobColumn {
        get {
          return this.columnCustJob;
        }
      }
      
      /// <summary>
      /// The four foreign-currency and home-amount columns (AmountForeignCurr,
      /// BalanceDueForeignCurr, ExchangeRate, HomeAmount) are all decimal and independent; the
      /// table holds no expression linking them, so no value is computed from the others.
      /// </summary>
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      public DataColumn AmountForeignCurrColumn {
        get {
          return this.columnAmountForeignCurr;
        }
      }
      
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      public DataColumn BalanceDueForeignCurrColumn {
        get {
          return this.columnBalanceDueForeignCurr;
        }
      }
      
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      public DataColumn ExchangeRateColumn {
        get {
          return this.columnExchangeRate;
        }
      }
      
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      public DataColumn HomeAmountColumn {
        get {
          return this.columnHomeAmount;
        }
      }
      
      /// <summary>
      /// Count reads Rows.Count, so rows marked Deleted but not yet accepted are still counted; it
      /// is hidden from designers by Browsable(false).
      /// </summary>
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      [global::System.ComponentModel.Browsable(false)]
      public int Count {
        get {
          return this.Rows.Count;
        }
      }
      
      /// <summary>
      /// Casts the base row to TranLinesRow, which holds because NewRowFromBuilder creates every
      /// row of this table; an index outside 0 to Count-1 fails in the Rows lookup before any cast.
      /// </summary>
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      public TranLinesRow this[int index] {
        get {
          return ((TranLinesRow)(this.Rows[index]));
        }
      }
      
      /// <summary>
      /// The four typed events are raised only from the OnRow overrides below, each after the
      /// matching base DataTable event has fired.
      /// </summary>
      public event TranLinesRowChangeEventHandler TranLinesRowChanging;
      
      public event TranLinesRowChangeEventHandler TranLinesRowChanged;
      
      public event TranLinesRowChangeEventHandler TranLinesRowDeleting;
      
      public event TranLinesRowChangeEventHandler TranLinesRowDeleted;
      
      /// <summary>
      /// Attaches a row, usually one from NewTranLinesRow, to this table; adding raises the
      /// Changing and Changed events with the Add action.
      /// </summary>
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      public void AddTranLinesRow(TranLinesRow row) {
        this.Rows.Add(row);
      }
      
      /// <summary>
      /// Builds and attaches a fully populated row in one call; the 63 parameters must stay in the
      /// same order as the columns in InitClass, because the values are assigned by position rather
      /// than by name.
      /// </summary>
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      public TranLinesRow AddTranLinesRow(int Key, System.DateTime Date, string TransactionType, int Document, int Line, string DocumentMain, string DocumentNumber, uint Account, string AccountType, decimal Amount, string NoPost, uint Entity, string EntityType, uint Entity2, string Entity2Type, int Class, uint Item, string ItemType, decimal ItemCount, string UnitPrice, decimal DebitCOGS, int AccountAsset, int AccountCOGS, string ItemValueAdjustment, decimal ReceivedCount, System.DateTime Due, System.DateTime Ship, string Paid, decimal BalanceDue, string IsReceived, string IsInvoiced, int PaymentMethod, string Cleared, int SalesTaxKey, string AutoTax, string ToPrint, string ToSend, int PaymentItem, string PaymentItemType, decimal WageBase, decimal YearToDate, string Memo, System.DateTime CustomDate, string CustomField1, string CustomField2, string CustomField3, string CustomField4, string CustomField5, string CustomField6, int NextTransaction, int OrignalKey, string IsClosed, decimal InvoicedCount, int DocKey, decimal NetAmount, int TaxCode, int OriginalKey, uint PayMeth, int CustJob, decimal AmountForeignCurr, decimal BalanceDueForeignCurr, decimal ExchangeRate, decimal HomeAmount) {
        // NewRow returns a detached TranLinesRow with default values, so nothing is visible in the
        // table until Rows.Add below.
        TranLinesRow rowTranLinesRow = ((TranLinesRow)(this.NewRow()));
        // Position in this array decides the target column: index 0 goes to Key, 9 to Amount and
        // 62 to HomeAmount. Inserting or reordering a column in InitClass without changing this
        // array silently shifts every later value into the wrong column, or fails when the types
        // no longer convert.
        object[] columnValuesArray = new object[] {
                Key,
                Date,
                TransactionType,
                Document,
                Line,
                DocumentMain,
                DocumentNumber,
                Account,
                AccountType,
                Amount,
                NoPost,
                Entity,
                EntityType,
                Entity2,
                Entity2Type,
                Class,
                Item,
                ItemType,
                ItemCount,
                UnitPrice,
                DebitCOGS,
                AccountAsset,
                AccountCOGS,
                ItemValueAdjustment,
                ReceivedCount,
                Due,
                Ship,
                Paid,
                BalanceDue,
                IsReceived,
                IsInvoiced,
                PaymentMethod,
                Cleared,
                SalesTaxKey,
                AutoTax,
                ToPrint,
                ToSend,
                PaymentItem,
                PaymentItemType,
                WageBase,
                YearToDate,
                Memo,
                CustomDate,
                CustomField1,
                CustomField2,
                CustomField3,
                CustomField4,
                CustomField5,
                CustomField6,
                NextTransaction,
                OrignalKey,
                IsClosed,
                InvoicedCount,
                DocKey,
                NetAmount,
                TaxCode,
                OriginalKey,
                PayMeth,
                CustJob,
                AmountForeignCurr,
                BalanceDueForeignCurr,
                ExchangeRate,
                HomeAmount};
        // Setting ItemArray converts each value to its column's DataType; a value that cannot be
        // converted makes the assignment throw before the row is added, and the table stays
        // unchanged.
        rowTranLinesRow.ItemArray = columnValuesArray;
        // The row joins the table only after all values are set, so handlers of
        // TranLinesRowChanging and TranLinesRowChanged see the complete row.
        this.Rows.Add(rowTranLinesRow);
        return rowTranLinesRow;
      }
      
      /// <summary>
      /// Enumerates the base Rows collection, so items come back typed as object and need a cast to
      /// TranLinesRow, and rows in the Deleted state are included.
      /// </summary>
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      public virtual global::System.Collections.IEnumerator GetEnumerator() {
        return this.Rows.GetEnumerator();
      }

      /// <summary>
      /// base.Clone makes the new table through CreateInstance and copies the schema but no rows,
      /// so the clone is empty.
      /// </summary>
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      public override DataTable Clone() {
        TranLinesDataTable cln = ((TranLinesDataTable)(base.Clone()));
        // Re-points the clone's column fields to its own columns by name; without this its Column
        // properties would not refer to the clone's columns.
        cln.InitVars();
        return cln;
      }

      /// <summary>
      /// Called by the base class when it needs a fresh table of this type, as in Clone, so copies
      /// stay TranLinesDataTable rather than plain DataTable.
      /// </summary>
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      protected override DataTable CreateInstance() {
        return new TranLinesDataTable();
      }

      /// <summary>
      /// Looks up every column by its name, not by caption or position; each name must match the
      /// one given in InitClass exactly, including OrignalKey as spelled, or the field becomes
      /// null.
      /// </summary>
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      internal void InitVars() {
        // The assignments follow the same order as InitClass, which makes a missing or renamed
        // column easy to spot when the two lists are compared.
        this.columnKey = base.Columns["Key"];
        this.columnDate = base.Columns["Date"];
        this.columnTransactionType = base.Columns["TransactionType"];
        this.columnDocument = base.Columns["Document"];
        this.columnLine = base.Columns["Line"];
        this.columnDocumentMain = base.Columns["DocumentMain"];
        this.columnDocumentNumber = base.Columns["DocumentNumber"];
        this.columnAccount = base.Columns["Account"];
        this.columnAccountType = base.Columns["AccountType"];
        this.columnAmount = base.Columns["Amount"];
        this.columnNoPost = base.Columns["NoPost"];
        this.columnEntity = base.Columns["Entity"];
        this.columnEntityType = base.Columns["EntityType"];
        this.columnEntity2 = base.Columns["Entity2"];
        this.columnEntity2Type = base.Columns["Entity2Type"];
        this.columnClass = base.Columns["Class"];
        this.columnItem = base.Columns["Item"];
        this.columnItemType = base.Columns["ItemType"];
        this.columnItemCount = base.Columns["ItemCount"];
        this.columnUnitPrice = base.Columns["UnitPrice"];
        this.columnDebitCOGS = base.Columns["DebitCOGS"];
        this.columnAccountAsset = base.Columns["AccountAsset"];
        this.columnAccountCOGS = base.Columns["AccountCOGS"];
        this.columnItemValueAdjustment = base.Columns["ItemValueAdjustment"];
        this.columnReceivedCount = base.Columns["ReceivedCount"];
        this.columnDue = base.Columns["Due"];
        this.columnShip = base.Columns["Ship"];
        this.columnPaid = base.Columns["Paid"];
        this.columnBalanceDue = base.Columns["BalanceDue"];
        this.columnIsReceived = base.Columns["IsReceived"];
        this.columnIsInvoiced = base.Columns["IsInvoiced"];
        this.columnPaymentMethod = base.Columns["PaymentMethod"];
        this.columnCleared = base.Columns["Cleared"];
        this.columnSalesTaxKey = base.Columns["SalesTaxKey"];
        this.columnAutoTax = base.Columns["AutoTax"];
        this.columnToPrint = base.Columns["ToPrint"];
        this.columnToSend = base.Columns["ToSend"];
        this.columnPaymentItem = base.Columns["PaymentItem"];
        this.columnPaymentItemType = base.Columns["PaymentItemType"];
        this.columnWageBase = base.Columns["WageBase"];
        this.columnYearToDate = base.Columns["YearToDate"];
        this.columnMemo = base.Columns["Memo"];
        this.columnCustomDate = base.Columns["CustomDate"];
        this.columnCustomField1 = base.Columns["CustomField1"];
        this.columnCustomField2 = base.Columns["CustomField2"];
        this.columnCustomField3 = base.Columns["CustomField3"];
        this.columnCustomField4 = base.Columns["CustomField4"];
        this.columnCustomField5 = base.Columns["CustomField5"];
        this.columnCustomField6 = base.Columns["CustomField6"];
        this.columnNextTransaction = base.Columns["NextTransaction"];
        // OrignalKey and OriginalKey are looked up separately, so both columns must exist in the
        // table for both fields to be set.
        this.columnOrignalKey = base.Columns["OrignalKey"];
        this.columnIsClosed = base.Columns["IsClosed"];
        this.columnInvoicedCount = base.Columns["InvoicedCount"];
        this.columnDocKey = base.Columns["DocKey"];
        this.columnNetAmount = base.Columns["NetAmount"];
        this.columnTaxCode = base.Columns["TaxCode"];
        this.columnOriginalKey = base.Columns["OriginalKey"];
        this.columnPayMeth = base.Columns["PayMeth"];
        this.columnCustJob = base.Columns["CustJob"];
        this.columnAmountForeignCurr = base.Columns["AmountForeignCurr"];
        this.columnBalanceDueForeignCurr = base.Columns["BalanceDueForeignCurr"];
        this.columnExchangeRate = base.Columns["ExchangeRate"];
        this.columnHomeAmount = base.Columns["HomeAmount"];
      }

      /// <summary>
      /// Builds the schema: each column is created with a name, a CLR type, no expression and
      /// MappingType.Element, so every column is written as an XML element when serialized, and is
      /// added in the order AddTranLinesRow depends on. Captions are set in a separate pass after
      /// all columns are added.
      /// </summary>
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      private void InitClass() {
        // Key is the first column (index 0 in ItemArray); no primary key or uniqueness is set on
        // it here, so duplicate Key values are accepted.
        this.columnKey = new DataColumn("Key", typeof(int), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnKey);
        this.columnDate = new DataColumn("Date", typeof(global::System.DateTime), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnDate);
        this.columnTransactionType = new DataColumn("TransactionType", typeof(string), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnTransactionType);
        this.columnDocument = new DataColumn("Document", typeof(int), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnDocument);
        this.columnLine = new DataColumn("Line", typeof(int), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnLine);
        this.columnDocumentMain = new DataColumn("DocumentMain", typeof(string), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnDocumentMain);
        this.columnDocumentNumber = new DataColumn("DocumentNumber", typeof(string), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnDocumentNumber);
        // Account, Entity, Entity2, Item and PayMeth use uint, so a negative value cannot be
        // stored in them, while the other key-like columns use int.
        this.columnAccount = new DataColumn("Account", typeof(uint), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnAccount);
        this.columnAccountType = new DataColumn("AccountType", typeof(string), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnAccountType);
        this.columnAmount = new DataColumn("Amount", typeof(decimal), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnAmount);
        this.columnNoPost = new DataColumn("NoPost", typeof(string), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnNoPost);
        this.columnEntity = new DataColumn("Entity", typeof(uint), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnEntity);
        this.columnEntityType = new DataColumn("EntityType", typeof(string), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnEntityType);
        this.columnEntity2 = new DataColumn("Entity2", typeof(uint), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnEntity2);
        this.columnEntity2Type = new DataColumn("Entity2Type", typeof(string), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnEntity2Type);
        this.columnClass = new DataColumn("Class", typeof(int), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnClass);
        // Item is the only column that gets ExtendedProperties; these four entries record the
        // names used for its row property, table property and field, and they do not change how
        // the column stores data.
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
        // UnitPrice is typed string even though ItemCount and the money columns are decimal, so
        // callers must pass and read it as text.
        this.columnUnitPrice = new DataColumn("UnitPrice", typeof(string), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnUnitPrice);
        this.columnDebitCOGS = new DataColumn("DebitCOGS", typeof(decimal), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnDebitCOGS);
        this.columnAccountAsset = new DataColumn("AccountAsset", typeof(int), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnAccountAsset);
        this.columnAccountCOGS = new DataColumn("AccountCOGS", typeof(int), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnAccountCOGS);
        this.columnItemValueAdjustment = new DataColumn("ItemValueAdjustment", typeof(string), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnItemValueAdjustment);
        this.columnReceivedCount = new DataColumn("ReceivedCount", typeof(decimal), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnReceivedCount);
        // Due, Ship and the later CustomDate are DateTime columns like Date; AddTranLinesRow takes
        // non-nullable DateTime parameters, so rows added through it always get a date in each of
        // them.
        this.columnDue = new DataColumn("Due", typeof(global::System.DateTime), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnDue);
        this.columnShip = new DataColumn("Ship", typeof(global::System.DateTime), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnShip);
        this.columnPaid = new DataColumn("Paid", typeof(string), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnPaid);
        this.columnBalanceDue = new DataColumn("BalanceDue", typeof(decimal), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnBalanceDue);
        this.columnIsReceived = new DataColumn("IsReceived", typeof(string), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnIsReceived);
        this.columnIsInvoiced = new DataColumn("IsInvoiced", typeof(string), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnIsInvoiced);
        this.columnPaymentMethod = new DataColumn("PaymentMethod", typeof(int), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnPaymentMethod);
        this.columnCleared = new DataColumn("Cleared", typeof(string), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnCleared);
        this.columnSalesTaxKey = new DataColumn("SalesTaxKey", typeof(int), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnSalesTaxKey);
        this.columnAutoTax = new DataColumn("AutoTax", typeof(string), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnAutoTax);
        this.columnToPrint = new DataColumn("ToPrint", typeof(string), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnToPrint);
        this.columnToSend = new DataColumn("ToSend", typeof(string), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnToSend);
        this.columnPaymentItem = new DataColumn("PaymentItem", typeof(int), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnPaymentItem);
        this.columnPaymentItemType = new DataColumn("PaymentItemType", typeof(string), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnPaymentItemType);
        this.columnWageBase = new DataColumn("WageBase", typeof(decimal), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnWageBase);
        this.columnYearToDate = new DataColumn("YearToDate", typeof(decimal), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnYearToDate);
        this.columnMemo = new DataColumn("Memo", typeof(string), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnMemo);
        this.columnCustomDate = new DataColumn("CustomDate", typeof(global::System.DateTime), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnCustomDate);
        this.columnCustomField1 = new DataColumn("CustomField1", typeof(string), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnCustomField1);
        this.columnCustomField2 = new DataColumn("CustomField2", typeof(string), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnCustomField2);
        this.columnCustomField3 = new DataColumn("CustomField3", typeof(string), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnCustomField3);
        this.columnCustomField4 = new DataColumn("CustomField4", typeof(string), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnCustomField4);
        this.columnCustomField5 = new DataColumn("CustomField5", typeof(string), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnCustomField5);
        this.columnCustomField6 = new DataColumn("CustomField6", typeof(string), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnCustomField6);
        this.columnNextTransaction = new DataColumn("NextTransaction", typeof(int), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnNextTransaction);
        // OrignalKey (index 50) and OriginalKey (index 56) are created as distinct int columns; a
        // DataColumnCollection rejects duplicate names, so both names must stay different.
        this.columnOrignalKey = new DataColumn("OrignalKey", typeof(int), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnOrignalKey);
        this.columnIsClosed = new DataColumn("IsClosed", typeof(string), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnIsClosed);
        this.columnInvoicedCount = new DataColumn("InvoicedCount", typeof(decimal), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnInvoicedCount);
        this.columnDocKey = new DataColumn("DocKey", typeof(int), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnDocKey);
        this.columnNetAmount = new DataColumn("NetAmount", typeof(decimal), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnNetAmount);
        this.columnTaxCode = new DataColumn("TaxCode", typeof(int), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnTaxCode);
        this.columnOriginalKey = new DataColumn("OriginalKey", typeof(int), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnOriginalKey);
        this.columnPayMeth = new DataColumn("PayMeth", typeof(uint), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnPayMeth);
        this.columnCustJob = new DataColumn("CustJob", typeof(int), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnCustJob);
        this.columnAmountForeignCurr = new DataColumn("AmountForeignCurr", typeof(decimal), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnAmountForeignCurr);
        this.columnBalanceDueForeignCurr = new DataColumn("BalanceDueForeignCurr", typeof(decimal), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnBalanceDueForeignCurr);
        this.columnExchangeRate = new DataColumn("ExchangeRate", typeof(decimal), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnExchangeRate);
        // HomeAmount is the last column added, so it is index 62 and the final value in the
        // AddTranLinesRow array.
        this.columnHomeAmount = new DataColumn("HomeAmount", typeof(decimal), null, System.Data.MappingType.Element);
        base.Columns.Add(this.columnHomeAmount);
        // Captions are short prefixed labels distinct from the column names; they are not required
        // to be unique, and several repeat across columns.
        this.columnKey.Caption = "nKey";
        this.columnDate.Caption = "dDate";
        this.columnTransactionType.Caption = "sTranType";
        // Document is captioned kDoc, as is DocKey further down, so a caption cannot identify
        // either column on its own.
        this.columnDocument.Caption = "kDoc";
        this.columnLine.Caption = "nLine";
        this.columnDocumentMain.Caption = "bDocMain";
        this.columnDocumentNumber.Caption = "sDocNum";
        this.columnAccount.Caption = "kAcct";
        this.columnAccountType.Caption = "sAcctType";
        this.columnAmount.Caption = "mAmount";
        this.columnNoPost.Caption = "bNoPost";
        this.columnEntity.Caption = "kEntity";
        this.columnEntityType.Caption = "sEntityType";
        this.columnEntity2.Caption = "kEntity2";
        this.columnEntity2Type.Caption = "sEntity2Type";
        this.columnClass.Caption = "kClass";
        this.columnItem.Caption = "kItem";
        this.columnItemType.Caption = "sItemType";
        this.columnItemCount.Caption = "rItemCount";
        this.columnUnitPrice.Caption = "rUnitPrice";
        this.columnDebitCOGS.Caption = "mDebitCOGS";
        this.columnAccountAsset.Caption = "kAcctAsset";
        this.columnAccountCOGS.Caption = "kAcctCOGS";
        this.columnItemValueAdjustment.Caption = "bItemValueAdjust";
        this.columnReceivedCount.Caption = "rReceivedCount";
        this.columnDue.Caption = "dDue";
        this.columnShip.Caption = "dShip";
        this.columnPaid.Caption = "bPaid";
        this.columnBalanceDue.Caption = "mBalanceDue";
        this.columnIsReceived.Caption = "bReceived";
        this.columnIsInvoiced.Caption = "bInvoiced";
        this.columnPaymentMethod.Caption = "kPayMeth";
        this.columnCleared.Caption = "bCleared";
        this.columnSalesTaxKey.Caption = "kSalesTax";
        this.columnAutoTax.Caption = "bAutoTax";
        this.columnToPrint.Caption = "bToPrint";
        this.columnToSend.Caption = "bToSend";
        this.columnPaymentItem.Caption = "kPayItem";
        this.columnPaymentItemType.Caption = "sPayItemType";
        this.columnWageBase.Caption = "mWageBase";
        this.columnYearToDate.Caption = "mYearToDate";
        this.columnMemo.Caption = "sMemo";
        this.columnCustomDate.Caption = "dCustomDate";
        this.columnCustomField1.Caption = "sCustomField1";
        this.columnCustomField2.Caption = "sCustomField2";
        this.columnCustomField3.Caption = "sCustomField3";
        this.columnCustomField4.Caption = "sCustomField4";
        this.columnCustomField5.Caption = "sCustomField5";
        this.columnCustomField6.Caption = "sCustomField6";
        this.columnNextTransaction.Caption = "kNextTran";
        // OrignalKey and OriginalKey both get the caption nOrigKey.
        this.columnOrignalKey.Caption = "nOrigKey";
        this.columnIsClosed.Caption = "bClosed";
        this.columnInvoicedCount.Caption = "rInvoicedCount";
        this.columnDocKey.Caption = "kDoc";
        this.columnNetAmount.Caption = "mNetAmount";
        this.columnTaxCode.Caption = "kTaxCode";
        this.columnOriginalKey.Caption = "nOrigKey";
        // PayMeth shares the caption kPayMeth with PaymentMethod.
        this.columnPayMeth.Caption = "kPayMeth";
        this.columnCustJob.Caption = "kCustJob";
        this.columnAmountForeignCurr.Caption = "mAmountFC";
        this.columnBalanceDueForeignCurr.Caption = "mBalanceDueFC";
        this.columnExchangeRate.Caption = "rExchangeRate";
        this.columnHomeAmount.Caption = "mHomeAmount";
      }

      /// <summary>
      /// Returns a detached row typed as TranLinesRow, filled with column defaults; it stays out of
      /// the table until it is passed to AddTranLinesRow.
      /// </summary>
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      public TranLinesRow NewTranLinesRow() {
        return ((TranLinesRow)(this.NewRow()));
      }
      
      /// <summary>
      /// The base NewRow calls this to construct rows, which is why every row in this table can be
      /// cast to TranLinesRow.
      /// </summary>
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      protected override DataRow NewRowFromBuilder(DataRowBuilder builder) {
        return new TranLinesRow(builder);
      }
      
      /// <summary>
      /// Tells the base DataTable the concrete row type, so arrays of rows that it builds use
      /// TranLinesRow.
      /// </summary>
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      protected override global::System.Type GetRowType() {
        return typeof(TranLinesRow);
      }
      
      /// <summary>
      /// Calls the base first so plain DataTable RowChanged handlers run before the typed ones; the
      /// null check skips building the event object when nothing is subscribed.
      /// </summary>
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      protected override void OnRowChanged(DataRowChangeEventArgs e) {
        base.OnRowChanged(e);
        if ((this.TranLinesRowChanged != null)) {
          this.TranLinesRowChanged(this, new TranLinesRowChangeEvent(((TranLinesRow)(e.Row)), e.Action));
        }
      }
      
      /// <summary>
      /// Runs before a change is committed; the base handlers run first, then TranLinesRowChanging
      /// subscribers, each getting the same row and action.
      /// </summary>
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      protected override void OnRowChanging(DataRowChangeEventArgs e) {
        base.OnRowChanging(e);
        if ((this.TranLinesRowChanging != null)) {
          this.TranLinesRowChanging(this, new TranLinesRowChangeEvent(((TranLinesRow)(e.Row)), e.Action));
        }
      }
      
      /// <summary>
      /// Fires after a row is deleted; the row passed to subscribers is in the Deleted state, so
      /// reading its current values can fail.
      /// </summary>
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      protected override void OnRowDeleted(DataRowChangeEventArgs e) {
        base.OnRowDeleted(e);
        if ((this.TranLinesRowDeleted != null)) {
          this.TranLinesRowDeleted(this, new TranLinesRowChangeEvent(((TranLinesRow)(e.Row)), e.Action));
        }
      }
      
      /// <summary>
      /// Fires before deletion, while the row's values can still be read, and the base handlers run
      /// before TranLinesRowDeleting subscribers.
      /// </summary>
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      protected override void OnRowDeleting(DataRowChangeEventArgs e) {
        base.OnRowDeleting(e);
        if ((this.TranLinesRowDeleting != null)) {
          this.TranLinesRowDeleting(this, new TranLinesRowChangeEvent(((TranLinesRow)(e.Row)), e.Action));
        }
      }
      
      /// <summary>
      /// Rows.Remove deletes the row and drops it from the collection at once, so unlike a Delete
      /// on the row it leaves no Deleted row for later AcceptChanges or RejectChanges; the Deleting
      /// and Deleted events still fire.
      /// </summary>
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      public void RemoveTranLinesRow(TranLinesRow row) {
        this.Rows.Remove(row);
      }
    }
  }
}
