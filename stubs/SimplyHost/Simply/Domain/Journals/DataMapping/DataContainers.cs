// Stand-in for the host accounting program's Simply.Domain.Journals.DataMapping: the data of a journal
// entry as the journal screens hold it: the entry (JournalDataContainer), a receivables/payables entry
// (APARDataContainer), an invoice with its lines and tax totals, a sales invoice, and a receipt with the
// invoices it pays.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Reflection;

namespace Simply.Domain.Journals.DataMapping
{
    public class JournalDataContainer
    {
        public JournalDataContainer()
        {
            ExchRate = 1;
        }

        /// <summary>True when the entry adjusts a posted one.</summary>
        public bool Adjusting { get; set; }
        public double ExchRate { get; set; }
        public int CurrencyID { get; set; }

        /// <summary>Copies the values (and the lines) of this entry into the other.</summary>
        public void CopyTo(JournalDataContainer target)
        {
            foreach (PropertyInfo property in GetType().GetProperties(BindingFlags.Public | BindingFlags.Instance))
            {
                if (!property.CanRead || !property.CanWrite || !property.DeclaringType.IsAssignableFrom(target.GetType()))
                {
                    continue;
                }
                object value = property.GetValue(this, null);
                IList lines = value as IList;
                if (lines != null)
                {
                    IList copy = (IList)Activator.CreateInstance(value.GetType());
                    foreach (object line in lines)
                    {
                        copy.Add(line);
                    }
                    value = copy;
                }
                property.SetValue(target, value, null);
            }
        }
    }

    public class APARDataContainer : JournalDataContainer
    {
        public APARDataContainer()
        {
            Name = string.Empty;
            Comment = string.Empty;
            AddInfo = string.Empty;
            CreditCardName = string.Empty;
            Address1 = Address2 = Address3 = Address4 = Address5 = string.Empty;
        }

        /// <summary>The customer (or vendor).</summary>
        public int VenCusId { get; set; }
        public string Name { get; set; }
        public DateTime? Date { get; set; }
        public int AccountNum { get; set; }
        public int DepartmentID { get; set; }
        public string CreditCardName { get; set; }
        public bool PaidByCash { get; set; }
        public bool PaidByCreditCard { get; set; }
        public bool IsCashTrans { get; set; }
        public string Comment { get; set; }
        public DateTime? AddInfoDate { get; set; }
        public string AddInfo { get; set; }
        public bool IsRCEntry { get; set; }
        public int RCEntryID { get; set; }
        public double TotalAmount { get; set; }
        public bool AllocToAllLines { get; set; }
        public bool AcctEntry { get; set; }
        public string Address1 { get; set; }
        public string Address2 { get; set; }
        public string Address3 { get; set; }
        public string Address4 { get; set; }
        public string Address5 { get; set; }
    }

    public class InvoiceDataContainer : APARDataContainer
    {
        public InvoiceDataContainer()
        {
            InvoiceNum = string.Empty;
            ShipTo1 = ShipTo2 = ShipTo3 = ShipTo4 = ShipTo5 = ShipTo6 = string.Empty;
            DCSalPurDetailLines = new List<DCSalDetailLine>();
            DCTaxTotalLines = new List<DCTaxTotalLine>();
        }

        public string InvoiceNum { get; set; }
        public int TransactionType { get; set; }
        public DateTime? ShipDate { get; set; }
        public double DiscPercentage { get; set; }
        public double DiscAmount { get; set; }
        public short DiscDayTerms { get; set; }
        public short DiscNetDayTerms { get; set; }
        public short TSActSort { get; set; }
        public DateTime? TSStart { get; set; }
        public DateTime? TSEnd { get; set; }
        public int LocationID { get; set; }
        public double PrepayAmt { get; set; }
        public int ProjId { get; set; }
        public string ShipTo1 { get; set; }
        public string ShipTo2 { get; set; }
        public string ShipTo3 { get; set; }
        public string ShipTo4 { get; set; }
        public string ShipTo5 { get; set; }
        public string ShipTo6 { get; set; }
        public int AddressID { get; set; }
        public List<DCSalDetailLine> DCSalPurDetailLines { get; set; }
        public List<DCTaxTotalLine> DCTaxTotalLines { get; set; }
    }

    public class SalesDataContainer : InvoiceDataContainer
    {
        public SalesDataContainer()
        {
            BillingBossGUID = string.Empty;
        }

        public int Style { get; set; }
        public int SoldBy { get; set; }
        public bool IsPrinted { get; set; }
        public bool IsPackingSlipPrinted { get; set; }
        public bool IsEmailed { get; set; }
        public int LastPrintedInvNum { get; set; }
        public string BillingBossGUID { get; set; }
    }

    public class ReceiptsDataContainer : APARDataContainer
    {
        public ReceiptsDataContainer()
        {
            ReceiptNumber = string.Empty;
            DCPmtRcptDetailLines = new List<DCPmtRcptLine>();
        }

        public string ReceiptNumber { get; set; }

        /// <summary>The source of the entry: the receipt's number.</summary>
        public string Source
        {
            get { return ReceiptNumber; }
        }

        public List<DCPmtRcptLine> DCPmtRcptDetailLines { get; set; }
    }

    /// <summary>A line of a sales invoice.</summary>
    public class DCSalDetailLine
    {
        public DCSalDetailLine()
        {
            ItemNum = Unit = Description = string.Empty;
        }

        public int InventID { get; set; }
        public string ItemNum { get; set; }
        public double Quantity { get; set; }
        public double Ordered { get; set; }
        public double BackOrder { get; set; }
        public short UnitType { get; set; }
        public string Unit { get; set; }
        public string Description { get; set; }
        public double BasePrice { get; set; }
        public double Price { get; set; }
        public double DiscountPercentage { get; set; }
        public int PriceListID { get; set; }
        public double Amount { get; set; }
        public int TaxCodeID { get; set; }
        public int AcctNum { get; set; }
        public int AcctDeptID { get; set; }
        public bool IsTSLine { get; set; }
        public double TSAmount { get; set; }
        public double TSPrice { get; set; }
        public int TSCurrencyId { get; set; }
        public bool IsFreight { get; set; }
    }

    /// <summary>The total of one tax of an invoice.</summary>
    public class DCTaxTotalLine
    {
        public int TaxAuthID { get; set; }
        public double TaxAmount { get; set; }
    }

    /// <summary>A line of a receipt: the invoice it pays, the amount and the discount taken.</summary>
    public class DCPmtRcptLine
    {
        public DCPmtRcptLine()
        {
            Number = string.Empty;
        }

        public string Number { get; set; }
        public bool IsPrePayDep { get; set; }
        public double Amount { get; set; }
        public double Discount { get; set; }
    }
}
