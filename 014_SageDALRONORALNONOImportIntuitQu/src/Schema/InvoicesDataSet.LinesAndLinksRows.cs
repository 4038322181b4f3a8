using System;
using System.CodeDom.Compiler;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Data;
using System.Diagnostics;
using System.Xml.Serialization;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema
{
  public partial class InvoicesDataSet : DataSet, ITransactionDataSet, ITransactionLinkFromDataSet
  {
    public partial class TranLinesRow : DataRow, ITransLinesRow
    {
      [DebuggerNonUserCode]
      public void SetItemTypeNull()
      {
        this[this.tableTranLines.ItemTypeColumn] = Convert.DBNull;
      }

      [DebuggerNonUserCode]
      public bool IsPaidNull()
      {
        return this.IsNull(this.tableTranLines.PaidColumn);
      }

      [DebuggerNonUserCode]
      public void SetPaidNull()
      {
        this[this.tableTranLines.PaidColumn] = Convert.DBNull;
      }

      [DebuggerNonUserCode]
      public bool IsSalesTaxKeyNull()
      {
        return this.IsNull(this.tableTranLines.SalesTaxKeyColumn);
      }

      [DebuggerNonUserCode]
      public void SetSalesTaxKeyNull()
      {
        this[this.tableTranLines.SalesTaxKeyColumn] = Convert.DBNull;
      }

      [DebuggerNonUserCode]
      public bool IsTransactionTypeNull()
      {
        return this.IsNull(this.tableTranLines.TransactionTypeColumn);
      }

      [DebuggerNonUserCode]
      public void SetTransactionTypeNull()
      {
        this[this.tableTranLines.TransactionTypeColumn] = Convert.DBNull;
      }

      [DebuggerNonUserCode]
      public bool IsNetAmountNull()
      {
        return this.IsNull(this.tableTranLines.NetAmountColumn);
      }

      [DebuggerNonUserCode]
      public void SetNetAmountNull()
      {
        this[this.tableTranLines.NetAmountColumn] = Convert.DBNull;
      }

      [DebuggerNonUserCode]
      public bool IsEntity2Null()
      {
        return this.IsNull(this.tableTranLines.Entity2Column);
      }

      [DebuggerNonUserCode]
      public void SetEntity2Null()
      {
        this[this.tableTranLines.Entity2Column] = Convert.DBNull;
      }

      [DebuggerNonUserCode]
      public bool IsDocKeyNull()
      {
        return this.IsNull(this.tableTranLines.DocKeyColumn);
      }

      [DebuggerNonUserCode]
      public void SetDocKeyNull()
      {
        this[this.tableTranLines.DocKeyColumn] = Convert.DBNull;
      }

      [DebuggerNonUserCode]
      public bool IsTaxCodeNull()
      {
        return this.IsNull(this.tableTranLines.TaxCodeColumn);
      }

      [DebuggerNonUserCode]
      public void SetTaxCodeNull()
      {
        this[this.tableTranLines.TaxCodeColumn] = Convert.DBNull;
      }

      [DebuggerNonUserCode]
      public bool IsAutoTaxNull()
      {
        return this.IsNull(this.tableTranLines.AutoTaxColumn);
      }

      [DebuggerNonUserCode]
      public void SetAutoTaxNull()
      {
        this[this.tableTranLines.AutoTaxColumn] = Convert.DBNull;
      }

      [DebuggerNonUserCode]
      public bool IsPayMethNull()
      {
        return this.IsNull(this.tableTranLines.PayMethColumn);
      }

      [DebuggerNonUserCode]
      public void SetPayMethNull()
      {
        this[this.tableTranLines.PayMethColumn] = Convert.DBNull;
      }

      [DebuggerNonUserCode]
      public bool IsOriginalKeyNull()
      {
        return this.IsNull(this.tableTranLines.OriginalKeyColumn);
      }

      [DebuggerNonUserCode]
      public void SetOriginalKeyNull()
      {
        this[this.tableTranLines.OriginalKeyColumn] = Convert.DBNull;
      }

      [DebuggerNonUserCode]
      public bool IsEntity2TypeNull()
      {
        return this.IsNull(this.tableTranLines.Entity2TypeColumn);
      }

      [DebuggerNonUserCode]
      public void SetEntity2TypeNull()
      {
        this[this.tableTranLines.Entity2TypeColumn] = Convert.DBNull;
      }

      [DebuggerNonUserCode]
      public bool IsCustJobNull()
      {
        return this.IsNull(this.tableTranLines.CustJobColumn);
      }

      [DebuggerNonUserCode]
      public void SetCustJobNull()
      {
        this[this.tableTranLines.CustJobColumn] = Convert.DBNull;
      }
    }

    [GeneratedCode("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
    public class TranLinksRow : DataRow, ITransLinkRow
    {
      private InvoicesDataSet.TranLinksDataTable tableTranLinks;

      [DebuggerNonUserCode]
      internal TranLinksRow(DataRowBuilder rb) : base(rb)
      {
        this.tableTranLinks = (InvoicesDataSet.TranLinksDataTable) this.Table;
      }

      [DebuggerNonUserCode]
      public int Key
      {
        get
        {
          try
          {
            return (int) this[this.tableTranLinks.KeyColumn];
          }
          catch (InvalidCastException ex)
          {
            throw new StrongTypingException("The value for column \'Key\' in table \'TranLinks\' is DBNull.", (Exception) ex);
          }
        }
        set
        {
          this[this.tableTranLinks.KeyColumn] = (object) value;
        }
      }

      [DebuggerNonUserCode]
      public string TransactionType
      {
        get
        {
          try
          {
            return (string) this[this.tableTranLinks.TransactionTypeColumn];
          }
          catch (InvalidCastException ex)
          {
            throw new StrongTypingException("The value for column \'TransactionType\' in table \'TranLinks\' is DBNull.", (Exception) ex);
          }
        }
        set
        {
          this[this.tableTranLinks.TransactionTypeColumn] = (object) value;
        }
      }

      [DebuggerNonUserCode]
      public int DocumentFrom
      {
        get
        {
          try
          {
            return (int) this[this.tableTranLinks.DocumentFromColumn];
          }
          catch (InvalidCastException ex)
          {
            throw new StrongTypingException("The value for column \'DocumentFrom\' in table \'TranLinks\' is DBNull.", (Exception) ex);
          }
        }
        set
        {
          this[this.tableTranLinks.DocumentFromColumn] = (object) value;
        }
      }

      [DebuggerNonUserCode]
      public string TransactionTypeTo
      {
        get
        {
          try
          {
            return (string) this[this.tableTranLinks.TransactionTypeToColumn];
          }
          catch (InvalidCastException ex)
          {
            throw new StrongTypingException("The value for column \'TransactionTypeTo\' in table \'TranLinks\' is DBNull.", (Exception) ex);
          }
        }
        set
        {
          this[this.tableTranLinks.TransactionTypeToColumn] = (object) value;
        }
      }

      [DebuggerNonUserCode]
      public int DocumentTo
      {
        get
        {
          try
          {
            return (int) this[this.tableTranLinks.DocumentToColumn];
          }
          catch (InvalidCastException ex)
          {
            throw new StrongTypingException("The value for column \'DocumentTo\' in table \'TranLinks\' is DBNull.", (Exception) ex);
          }
        }
        set
        {
          this[this.tableTranLinks.DocumentToColumn] = (object) value;
        }
      }

      [DebuggerNonUserCode]
      public DateTime Date
      {
        get
        {
          try
          {
            return (DateTime) this[this.tableTranLinks.DateColumn];
          }
          catch (InvalidCastException ex)
          {
            throw new StrongTypingException("The value for column \'Date\' in table \'TranLinks\' is DBNull.", (Exception) ex);
          }
        }
        set
        {
          this[this.tableTranLinks.DateColumn] = (object) value;
        }
      }

      [DebuggerNonUserCode]
      public Decimal Amount
      {
        get
        {
          try
          {
            return (Decimal) this[this.tableTranLinks.AmountColumn];
          }
          catch (InvalidCastException ex)
          {
            throw new StrongTypingException("The value for column \'Amount\' in table \'TranLinks\' is DBNull.", (Exception) ex);
          }
        }
        set
        {
          this[this.tableTranLinks.AmountColumn] = (object) value;
        }
      }

      [DebuggerNonUserCode]
      public Decimal Balance
      {
        get
        {
          try
          {
            return (Decimal) this[this.tableTranLinks.BalanceColumn];
          }
          catch (InvalidCastException ex)
          {
            throw new StrongTypingException("The value for column \'Balance\' in table \'TranLinks\' is DBNull.", (Exception) ex);
          }
        }
        set
        {
          this[this.tableTranLinks.BalanceColumn] = (object) value;
        }
      }

      [DebuggerNonUserCode]
      public string LinkType
      {
        get
        {
          try
          {
            return (string) this[this.tableTranLinks.LinkTypeColumn];
          }
          catch (InvalidCastException ex)
          {
            throw new StrongTypingException("The value for column \'LinkType\' in table \'TranLinks\' is DBNull.", (Exception) ex);
          }
        }
        set
        {
          this[this.tableTranLinks.LinkTypeColumn] = (object) value;
        }
      }

      [DebuggerNonUserCode]
      public int NextLink
      {
        get
        {
          try
          {
            return (int) this[this.tableTranLinks.NextLinkColumn];
          }
          catch (InvalidCastException ex)
          {
            throw new StrongTypingException("The value for column \'NextLink\' in table \'TranLinks\' is DBNull.", (Exception) ex);
          }
        }
        set
        {
          this[this.tableTranLinks.NextLinkColumn] = (object) value;
        }
      }

      [DebuggerNonUserCode]
      public bool IsKeyNull()
      {
        return this.IsNull(this.tableTranLinks.KeyColumn);
      }

      [DebuggerNonUserCode]
      public void SetKeyNull()
      {
        this[this.tableTranLinks.KeyColumn] = Convert.DBNull;
      }

      [DebuggerNonUserCode]
      public bool IsTransactionTypeNull()
      {
        return this.IsNull(this.tableTranLinks.TransactionTypeColumn);
      }

      [DebuggerNonUserCode]
      public void SetTransactionTypeNull()
      {
        this[this.tableTranLinks.TransactionTypeColumn] = Convert.DBNull;
      }

      [DebuggerNonUserCode]
      public bool IsDocumentFromNull()
      {
        return this.IsNull(this.tableTranLinks.DocumentFromColumn);
      }

      [DebuggerNonUserCode]
      public void SetDocumentFromNull()
      {
        this[this.tableTranLinks.DocumentFromColumn] = Convert.DBNull;
      }

      [DebuggerNonUserCode]
      public bool IsTransactionTypeToNull()
      {
        return this.IsNull(this.tableTranLinks.TransactionTypeToColumn);
      }

      [DebuggerNonUserCode]
      public void SetTransactionTypeToNull()
      {
        this[this.tableTranLinks.TransactionTypeToColumn] = Convert.DBNull;
      }

      [DebuggerNonUserCode]
      public bool IsDocumentToNull()
      {
        return this.IsNull(this.tableTranLinks.DocumentToColumn);
      }

      [DebuggerNonUserCode]
      public void SetDocumentToNull()
      {
        this[this.tableTranLinks.DocumentToColumn] = Convert.DBNull;
      }

      [DebuggerNonUserCode]
      public bool IsDateNull()
      {
        return this.IsNull(this.tableTranLinks.DateColumn);
      }

      [DebuggerNonUserCode]
      public void SetDateNull()
      {
        this[this.tableTranLinks.DateColumn] = Convert.DBNull;
      }

      [DebuggerNonUserCode]
      public bool IsAmountNull()
      {
        return this.IsNull(this.tableTranLinks.AmountColumn);
      }

      [DebuggerNonUserCode]
      public void SetAmountNull()
      {
        this[this.tableTranLinks.AmountColumn] = Convert.DBNull;
      }

      [DebuggerNonUserCode]
      public bool IsBalanceNull()
      {
        return this.IsNull(this.tableTranLinks.BalanceColumn);
      }

      [DebuggerNonUserCode]
      public void SetBalanceNull()
      {
        this[this.tableTranLinks.BalanceColumn] = Convert.DBNull;
      }

      [DebuggerNonUserCode]
      public bool IsLinkTypeNull()
      {
        return this.IsNull(this.tableTranLinks.LinkTypeColumn);
      }

      [DebuggerNonUserCode]
      public void SetLinkTypeNull()
      {
        this[this.tableTranLinks.LinkTypeColumn] = Convert.DBNull;
      }

      [DebuggerNonUserCode]
      public bool IsNextLinkNull()
      {
        return this.IsNull(this.tableTranLinks.NextLinkColumn);
      }

      [DebuggerNonUserCode]
      public void SetNextLinkNull()
      {
        this[this.tableTranLinks.NextLinkColumn] = Convert.DBNull;
      }
    }

    [GeneratedCode("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
    public class TranLinksFromRow : DataRow, ITransLinkRow
    {
      private InvoicesDataSet.TranLinksFromDataTable tableTranLinksFrom;

      [DebuggerNonUserCode]
      internal TranLinksFromRow(DataRowBuilder rb) : base(rb)
      {
        this.tableTranLinksFrom = (InvoicesDataSet.TranLinksFromDataTable) this.Table;
      }

      [DebuggerNonUserCode]
      public int Key
      {
        get
        {
          try
          {
            return (int) this[this.tableTranLinksFrom.KeyColumn];
          }
          catch (InvalidCastException ex)
          {
            throw new StrongTypingException("The value for column \'Key\' in table \'TranLinksFrom\' is DBNull.", (Exception) ex);
          }
        }
        set
        {
          this[this.tableTranLinksFrom.KeyColumn] = (object) value;
        }
      }

      [DebuggerNonUserCode]
      public string TransactionType
      {
        get
        {
          try
          {
            return (string) this[this.tableTranLinksFrom.TransactionTypeColumn];
          }
          catch (InvalidCastException ex)
          {
            throw new StrongTypingException("The value for column \'TransactionType\' in table \'TranLinksFrom\' is DBNull.", (Exception) ex);
          }
        }
        set
        {
          this[this.tableTranLinksFrom.TransactionTypeColumn] = (object) value;
        }
      }

      [DebuggerNonUserCode]
      public int DocumentFrom
      {
        get
        {
          try
          {
            return (int) this[this.tableTranLinksFrom.DocumentFromColumn];
          }
          catch (InvalidCastException ex)
          {
            throw new StrongTypingException("The value for column \'DocumentFrom\' in table \'TranLinksFrom\' is DBNull.", (Exception) ex);
          }
        }
        set
        {
          this[this.tableTranLinksFrom.DocumentFromColumn] = (object) value;
        }
      }

      [DebuggerNonUserCode]
      public string TransactionTypeTo
      {
        get
        {
          try
          {
            return (string) this[this.tableTranLinksFrom.TransactionTypeToColumn];
          }
          catch (InvalidCastException ex)
          {
            throw new StrongTypingException("The value for column \'TransactionTypeTo\' in table \'TranLinksFrom\' is DBNull.", (Exception) ex);
          }
        }
        set
        {
          this[this.tableTranLinksFrom.TransactionTypeToColumn] = (object) value;
        }
      }

      [DebuggerNonUserCode]
      public int DocumentTo
      {
        get
        {
          try
          {
            return (int) this[this.tableTranLinksFrom.DocumentToColumn];
          }
          catch (InvalidCastException ex)
          {
            throw new StrongTypingException("The value for column \'DocumentTo\' in table \'TranLinksFrom\' is DBNull.", (Exception) ex);
          }
        }
        set
        {
          this[this.tableTranLinksFrom.DocumentToColumn] = (object) value;
        }
      }

      [DebuggerNonUserCode]
      public DateTime Date
      {
        get
        {
          try
          {
            return (DateTime) this[this.tableTranLinksFrom.DateColumn];
          }
          catch (InvalidCastException ex)
          {
            throw new StrongTypingException("The value for column \'Date\' in table \'TranLinksFrom\' is DBNull.", (Exception) ex);
          }
        }
        set
        {
          this[this.tableTranLinksFrom.DateColumn] = (object) value;
        }
      }

      [DebuggerNonUserCode]
      public Decimal Amount
      {
        get
        {
          try
          {
            return (Decimal) this[this.tableTranLinksFrom.AmountColumn];
          }
          catch (InvalidCastException ex)
          {
            throw new StrongTypingException("The value for column \'Amount\' in table \'TranLinksFrom\' is DBNull.", (Exception) ex);
          }
        }
        set
        {
          this[this.tableTranLinksFrom.AmountColumn] = (object) value;
        }
      }

      [DebuggerNonUserCode]
      public Decimal Balance
      {
        get
        {
          try
          {
            return (Decimal) this[this.tableTranLinksFrom.BalanceColumn];
          }
          catch (InvalidCastException ex)
          {
            throw new StrongTypingException("The value for column \'Balance\' in table \'TranLinksFrom\' is DBNull.", (Exception) ex);
          }
        }
        set
        {
          this[this.tableTranLinksFrom.BalanceColumn] = (object) value;
        }
      }

      [DebuggerNonUserCode]
      public string LinkType
      {
        get
        {
          try
          {
            return (string) this[this.tableTranLinksFrom.LinkTypeColumn];
          }
          catch (InvalidCastException ex)
          {
            throw new StrongTypingException("The value for column \'LinkType\' in table \'TranLinksFrom\' is DBNull.", (Exception) ex);
          }
        }
        set
        {
          this[this.tableTranLinksFrom.LinkTypeColumn] = (object) value;
        }
      }

      [DebuggerNonUserCode]
      public int NextLink
      {
        get
        {
          try
          {
            return (int) this[this.tableTranLinksFrom.NextLinkColumn];
          }
          catch (InvalidCastException ex)
          {
            throw new StrongTypingException("The value for column \'NextLink\' in table \'TranLinksFrom\' is DBNull.", (Exception) ex);
          }
        }
        set
        {
          this[this.tableTranLinksFrom.NextLinkColumn] = (object) value;
        }
      }

      [DebuggerNonUserCode]
      public bool IsKeyNull()
      {
        return this.IsNull(this.tableTranLinksFrom.KeyColumn);
      }

      [DebuggerNonUserCode]
      public void SetKeyNull()
      {
        this[this.tableTranLinksFrom.KeyColumn] = Convert.DBNull;
      }

      [DebuggerNonUserCode]
      public bool IsTransactionTypeNull()
      {
        return this.IsNull(this.tableTranLinksFrom.TransactionTypeColumn);
      }

      [DebuggerNonUserCode]
      public void SetTransactionTypeNull()
      {
        this[this.tableTranLinksFrom.TransactionTypeColumn] = Convert.DBNull;
      }

      [DebuggerNonUserCode]
      public bool IsDocumentFromNull()
      {
        return this.IsNull(this.tableTranLinksFrom.DocumentFromColumn);
      }

      [DebuggerNonUserCode]
      public void SetDocumentFromNull()
      {
        this[this.tableTranLinksFrom.DocumentFromColumn] = Convert.DBNull;
      }

      [DebuggerNonUserCode]
      public bool IsTransactionTypeToNull()
      {
        return this.IsNull(this.tableTranLinksFrom.TransactionTypeToColumn);
      }

      [DebuggerNonUserCode]
      public void SetTransactionTypeToNull()
      {
        this[this.tableTranLinksFrom.TransactionTypeToColumn] = Convert.DBNull;
      }

      [DebuggerNonUserCode]
      public bool IsDocumentToNull()
      {
        return this.IsNull(this.tableTranLinksFrom.DocumentToColumn);
      }

      [DebuggerNonUserCode]
      public void SetDocumentToNull()
      {
        this[this.tableTranLinksFrom.DocumentToColumn] = Convert.DBNull;
      }

      [DebuggerNonUserCode]
      public bool IsDateNull()
      {
        return this.IsNull(this.tableTranLinksFrom.DateColumn);
      }

      [DebuggerNonUserCode]
      public void SetDateNull()
      {
        this[this.tableTranLinksFrom.DateColumn] = Convert.DBNull;
      }

      [DebuggerNonUserCode]
      public bool IsAmountNull()
      {
        return this.IsNull(this.tableTranLinksFrom.AmountColumn);
      }

      [DebuggerNonUserCode]
      public void SetAmountNull()
      {
        this[this.tableTranLinksFrom.AmountColumn] = Convert.DBNull;
      }

      [DebuggerNonUserCode]
      public bool IsBalanceNull()
      {
        return this.IsNull(this.tableTranLinksFrom.BalanceColumn);
      }

      [DebuggerNonUserCode]
      public void SetBalanceNull()
      {
        this[this.tableTranLinksFrom.BalanceColumn] = Convert.DBNull;
      }

      [DebuggerNonUserCode]
      public bool IsLinkTypeNull()
      {
        return this.IsNull(this.tableTranLinksFrom.LinkTypeColumn);
      }

      [DebuggerNonUserCode]
      public void SetLinkTypeNull()
      {
        this[this.tableTranLinksFrom.LinkTypeColumn] = Convert.DBNull;
      }

      [DebuggerNonUserCode]
      public bool IsNextLinkNull()
      {
        return this.IsNull(this.tableTranLinksFrom.NextLinkColumn);
      }

      [DebuggerNonUserCode]
      public void SetNextLinkNull()
      {
        this[this.tableTranLinksFrom.NextLinkColumn] = Convert.DBNull;
      }
    }

    [Serializable]
    [GeneratedCode("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
    [XmlSchemaProvider("GetTypedTableSchema")]
    public partial class TranLinesDataTable : DataTable, IEnumerable
    {
      private DataColumn columnEntity;
      private DataColumn columnDate;
      private DataColumn columnDocumentNumber;
      private DataColumn columnLine;
      private DataColumn columnKey;
      private DataColumn columnNextTransaction;
      private DataColumn columnShip;
      private DataColumn columnAccount;
      private DataColumn columnAccountType;
      private DataColumn columnItem;
      private DataColumn columnItemCount;
      private DataColumn columnUnitPrice;
      private DataColumn columnAmount;
      private DataColumn columnDocumentMain;
      private DataColumn columnDue;
      private DataColumn columnDebitCOGS;
      private DataColumn columnAccountAsset;
      private DataColumn columnAccountCOGS;
      private DataColumn columnEntityType;
      private DataColumn columnCountMiscellaneous;
      private DataColumn columnBalanceDue;
      private DataColumn columnMemo;
      private DataColumn columnItemType;
      private DataColumn columnPaid;
      private DataColumn columnSalesTaxKey;
      private DataColumn columnTransactionType;
      private DataColumn columnNetAmount;
      private DataColumn columnEntity2;
      private DataColumn columnDocKey;
      private DataColumn columnTaxCode;
      private DataColumn columnAutoTax;
      private DataColumn columnPayMeth;
      private DataColumn columnOriginalKey;
      private DataColumn columnEntity2Type;
      private DataColumn columnCustJob;
      private InvoicesDataSet.TranLinesRowChangeEventHandler TranLinesRowChangingEvent;
      private InvoicesDataSet.TranLinesRowChangeEventHandler TranLinesRowChangedEvent;
      private InvoicesDataSet.TranLinesRowChangeEventHandler TranLinesRowDeletingEvent;
      private InvoicesDataSet.TranLinesRowChangeEventHandler TranLinesRowDeletedEvent;

      [DebuggerNonUserCode]
      public TranLinesDataTable()
      {
        this.TableName = "TranLines";
        this.BeginInit();
        this.InitClass();
        this.EndInit();
      }

      [DebuggerNonUserCode]
      internal TranLinesDataTable(DataTable table)
      {
        this.TableName = table.TableName;
        if (table.CaseSensitive != table.DataSet.CaseSensitive)
          this.CaseSensitive = table.CaseSensitive;
        if (table.Locale.ToString() != table.DataSet.Locale.ToString())
          this.Locale = table.Locale;
        if (table.Namespace != table.DataSet.Namespace)
          this.Namespace = table.Namespace;
        this.Prefix = table.Prefix;
        this.MinimumCapacity = table.MinimumCapacity;
      }

      [DebuggerNonUserCode]
      protected TranLinesDataTable(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
        : base(info, context)
      {
        this.InitVars();
      }

      [DebuggerNonUserCode]
      public DataColumn EntityColumn
      {
        get
        {
          return this.columnEntity;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn DateColumn
      {
        get
        {
          return this.columnDate;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn DocumentNumberColumn
      {
        get
        {
          return this.columnDocumentNumber;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn LineColumn
      {
        get
        {
          return this.columnLine;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn KeyColumn
      {
        get
        {
          return this.columnKey;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn NextTransactionColumn
      {
        get
        {
          return this.columnNextTransaction;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn ShipColumn
      {
        get
        {
          return this.columnShip;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn AccountColumn
      {
        get
        {
          return this.columnAccount;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn AccountTypeColumn
      {
        get
        {
          return this.columnAccountType;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn ItemColumn
      {
        get
        {
          return this.columnItem;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn ItemCountColumn
      {
        get
        {
          return this.columnItemCount;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn UnitPriceColumn
      {
        get
        {
          return this.columnUnitPrice;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn AmountColumn
      {
        get
        {
          return this.columnAmount;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn DocumentMainColumn
      {
        get
        {
          return this.columnDocumentMain;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn DueColumn
      {
        get
        {
          return this.columnDue;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn DebitCOGSColumn
      {
        get
        {
          return this.columnDebitCOGS;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn AccountAssetColumn
      {
        get
        {
          return this.columnAccountAsset;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn AccountCOGSColumn
      {
        get
        {
          return this.columnAccountCOGS;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn EntityTypeColumn
      {
        get
        {
          return this.columnEntityType;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn CountMiscellaneousColumn
      {
        get
        {
          return this.columnCountMiscellaneous;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn BalanceDueColumn
      {
        get
        {
          return this.columnBalanceDue;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn MemoColumn
      {
        get
        {
          return this.columnMemo;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn ItemTypeColumn
      {
        get
        {
          return this.columnItemType;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn PaidColumn
      {
        get
        {
          return this.columnPaid;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn SalesTaxKeyColumn
      {
        get
        {
          return this.columnSalesTaxKey;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn TransactionTypeColumn
      {
        get
        {
          return this.columnTransactionType;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn NetAmountColumn
      {
        get
        {
          return this.columnNetAmount;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn Entity2Column
      {
        get
        {
          return this.columnEntity2;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn DocKeyColumn
      {
        get
        {
          return this.columnDocKey;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn TaxCodeColumn
      {
        get
        {
          return this.columnTaxCode;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn AutoTaxColumn
      {
        get
        {
          return this.columnAutoTax;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn PayMethColumn
      {
        get
        {
          return this.columnPayMeth;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn OriginalKeyColumn
      {
        get
        {
          return this.columnOriginalKey;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn Entity2TypeColumn
      {
        get
        {
          return this.columnEntity2Type;
        }
      }

      [DebuggerNonUserCode]
      public DataColumn CustJobColumn
      {
        get
        {
          return this.columnCustJob;
        }
      }

      [DebuggerNonUserCode]
      [Browsable(false)]
      public int Count
      {
        get
        {
          return this.Rows.Count;
        }
      }
    }
  }
}
