// Stand-in for the host accounting program's Simply.Domain.Journals.APARJournals.ARJournals.SalesModel: the
// sales journal. It posts a sales invoice to its tables (ITRec, its lines and tax totals); an adjustment
// rewrites the invoice it replaces, which keeps its id.
using System;
using LorriTo.DataAccess.Custom;
using LorriTo.DataAccess.Support;
using LorriTo.Domain.Entities;
using LorriTo.Domain.Entities.Collections;
using Simply.Domain.Journals.DataMapping;
using Simply.Domain.Utility;

namespace Simply.Domain.Journals.APARJournals.ARJournals
{
    public class SalesModel : InvoiceModel
    {
        private readonly APARInvoiceUtil m_invoiceUtil;

        public SalesModel()
        {
            m_invoiceUtil = new APARInvoiceUtil(this);
            Container = new SalesDataContainer();
        }

        public APARInvoiceUtil InvoiceUtility
        {
            get { return m_invoiceUtil; }
        }

        public APARInvoiceUtil APARInvoiceUtil
        {
            get { return m_invoiceUtil; }
        }

        /// <summary>Posts the invoice: it needs a customer and a number that the customer's other invoices
        /// don't have.</summary>
        public override bool PostJournal(GridValidEventArgs e)
        {
            SalesDataContainer invoice = (SalesDataContainer)Container;
            if (!e.IsValid || !CheckCustomer(invoice))
            {
                return false;
            }
            if (string.IsNullOrEmpty(invoice.InvoiceNum))
            {
                Alert("JRN_NO_INVOICENUM");
                return false;
            }
            return SimplySystem.Instance.TransactionManager.DoTransaction(delegate { return Post(invoice); });
        }

        private bool Post(SalesDataContainer invoice)
        {
            SDataDataService lookup = new SDataDataService();
            ITRec record = new ITRec();
            if (invoice.Adjusting)
            {
                record = new ITRec(lookup.GetInvoiceIdFromNameAndInvoiceNumber(OriginalVenCusId, OriginalSourceNum));
                if (!record.Load())
                {
                    Alert("JRN_INVOICE_NOT_FOUND", OriginalSourceNum);
                    return false;
                }
            }
            int sameNumber = lookup.GetInvoiceIdFromNameAndInvoiceNumber(invoice.VenCusId, invoice.InvoiceNum);
            if (sameNumber != 0 && sameNumber != record.ID)
            {
                Alert("JRN_DUP_INVOICENUM", invoice.InvoiceNum);
                return false;
            }

            ITRecDHO row = record.Values;
            row.lCusId = invoice.VenCusId;
            row.sName = invoice.Name;
            row.sInvNum = invoice.InvoiceNum;
            row.dtDate = invoice.Date;
            row.dTotal = invoice.TotalAmount;
            row.lCurrncyId = invoice.CurrencyID;
            row.dExchRate = invoice.ExchRate;
            row.sComment = invoice.Comment;
            row.sAddInfo = invoice.AddInfo;
            row.lAcct = invoice.AccountNum;
            row.lDept = invoice.DepartmentID;
            row.nNetDays = invoice.DiscNetDayTerms;
            row.sAddr1 = invoice.Address1;
            row.sAddr2 = invoice.Address2;
            row.sAddr3 = invoice.Address3;
            row.sAddr4 = invoice.Address4;
            row.sAddr5 = invoice.Address5;
            row.sShipTo1 = invoice.ShipTo1;
            row.sShipTo2 = invoice.ShipTo2;
            row.sShipTo3 = invoice.ShipTo3;
            row.sShipTo4 = invoice.ShipTo4;
            row.sShipTo5 = invoice.ShipTo5;
            row.sShipTo6 = invoice.ShipTo6;
            row.lAddrId = invoice.AddressID;
            record.Changed();
            record.Save();

            ITRecLineList lines = new ITRecLineList();
            lines.Load(new RowFilter("lInvId = ?", record.ID));
            lines.MarkAsDeleted();
            ITRecTaxList taxes = new ITRecTaxList();
            taxes.Load(new RowFilter("lInvId = ?", record.ID));
            taxes.MarkAsDeleted();
            int number = 0;
            foreach (DCSalDetailLine line in invoice.DCSalPurDetailLines)
            {
                ITRecLine saved = new ITRecLine();
                ITRecLineDHO values = saved.Values;
                values.lInvId = record.ID;
                values.nLine = ++number;
                values.sDesc = line.Description;
                values.dQty = line.Quantity;
                values.sUnit = line.Unit;
                values.dPrice = line.Price;
                values.dBasePrice = line.BasePrice;
                values.dAmount = line.Amount;
                values.lTaxCode = line.TaxCodeID;
                values.lAcct = line.AcctNum;
                values.lDept = line.AcctDeptID;
                values.bFreight = line.IsFreight;
                lines.Add(saved);
            }
            foreach (DCTaxTotalLine tax in invoice.DCTaxTotalLines)
            {
                ITRecTax saved = new ITRecTax();
                saved.Values.lInvId = record.ID;
                saved.Values.lTaxAuth = tax.TaxAuthID;
                saved.Values.dAmount = tax.TaxAmount;
                taxes.Add(saved);
            }
            lines.Save();
            taxes.Save();
            NewITRecId = record.ID;
            return true;
        }

        protected internal override InvoiceDataContainer LoadInvoice(int itRecId)
        {
            ITRec record = new ITRec(itRecId);
            if (!record.Load())
            {
                return null;
            }
            ITRecDHO row = record.Values;
            SalesDataContainer invoice = new SalesDataContainer();
            invoice.VenCusId = row.lCusId;
            invoice.Name = row.sName;
            invoice.InvoiceNum = row.sInvNum;
            invoice.Date = row.dtDate;
            invoice.TotalAmount = row.dTotal;
            invoice.CurrencyID = row.lCurrncyId;
            invoice.ExchRate = row.dExchRate;
            invoice.Comment = row.sComment;
            invoice.AddInfo = row.sAddInfo;
            invoice.AccountNum = row.lAcct;
            invoice.DepartmentID = row.lDept;
            invoice.DiscNetDayTerms = row.nNetDays;
            invoice.Address1 = row.sAddr1;
            invoice.Address2 = row.sAddr2;
            invoice.Address3 = row.sAddr3;
            invoice.Address4 = row.sAddr4;
            invoice.Address5 = row.sAddr5;
            invoice.ShipTo1 = row.sShipTo1;
            invoice.ShipTo2 = row.sShipTo2;
            invoice.ShipTo3 = row.sShipTo3;
            invoice.ShipTo4 = row.sShipTo4;
            invoice.ShipTo5 = row.sShipTo5;
            invoice.ShipTo6 = row.sShipTo6;
            invoice.AddressID = row.lAddrId;

            ITRecLineList lines = new ITRecLineList();
            lines.Load(new RowFilter("lInvId = ?", itRecId));
            foreach (ITRecLine saved in lines)
            {
                ITRecLineDHO values = saved.Values;
                DCSalDetailLine line = new DCSalDetailLine();
                line.Description = values.sDesc;
                line.Quantity = values.dQty;
                line.Unit = values.sUnit;
                line.Price = values.dPrice;
                line.BasePrice = values.dBasePrice;
                line.Amount = values.dAmount;
                line.TaxCodeID = values.lTaxCode;
                line.AcctNum = values.lAcct;
                line.AcctDeptID = values.lDept;
                line.IsFreight = values.bFreight;
                invoice.DCSalPurDetailLines.Add(line);
            }
            ITRecTaxList taxes = new ITRecTaxList();
            taxes.Load(new RowFilter("lInvId = ?", itRecId));
            foreach (ITRecTax saved in taxes)
            {
                DCTaxTotalLine tax = new DCTaxTotalLine();
                tax.TaxAuthID = saved.Values.lTaxAuth;
                tax.TaxAmount = saved.Values.dAmount;
                invoice.DCTaxTotalLines.Add(tax);
            }
            return invoice;
        }
    }
}
