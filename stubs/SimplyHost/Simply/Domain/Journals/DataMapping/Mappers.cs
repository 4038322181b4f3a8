// Stand-in for the host accounting program's Simply.Domain.Journals.DataMapping mappers: a model-to-data
// mapper fills a data container from a loaded journal; a data-to-model mapper loads a data container into
// a journal to post, working out the totals the posting hands back through the bridge.
using System;
using LorriTo.Common;
using LorriTo.Domain.Entities;
using Simply.Domain.Journals.APARJournals;
using Simply.Domain.Journals.APARJournals.ARJournals;

namespace Simply.Domain.Journals.DataMapping
{
    public abstract class ModelDataMapper
    {
        private readonly JournalDataContainer m_dataContainer;

        protected ModelDataMapper(object dataContainer)
        {
            m_dataContainer = (JournalDataContainer)dataContainer;
        }

        public JournalDataContainer DataContainer
        {
            get { return m_dataContainer; }
        }

        /// <summary>Fills the data container with the journal's entry.</summary>
        public void LoadDataContainer(JournalModel model)
        {
            model.Container.CopyTo(m_dataContainer);
        }
    }

    public class SalesModelDataMapper : ModelDataMapper
    {
        public SalesModelDataMapper(object dataContainer)
            : base(dataContainer)
        {
        }
    }

    public class ReceiptsModelDataMapper : ModelDataMapper
    {
        public ReceiptsModelDataMapper(object dataContainer)
            : base(dataContainer)
        {
        }
    }

    /// <summary>What a posting works out for its caller: the invoice's total, the deposit a receipt made.</summary>
    public class BBDataModelMapperBridge
    {
        public Money TotalInvoiceAmount { get; set; }
        public Money AutoCreatedDeposit { get; set; }
    }

    public abstract class DataModelMapper
    {
        private readonly JournalModel m_model;
        private readonly BBDataModelMapperBridge m_bridge;

        protected DataModelMapper(JournalModel model, BBDataModelMapperBridge bridge)
        {
            m_model = model;
            m_bridge = bridge;
        }

        protected JournalModel Model
        {
            get { return m_model; }
        }

        protected BBDataModelMapperBridge Bridge
        {
            get { return m_bridge; }
        }

        /// <summary>Loads the entry into the journal; false when the journal can't take it.</summary>
        public virtual bool LoadJournal(JournalDataContainer container)
        {
            m_model.Container = container;
            return true;
        }

        protected static CurrencyInfo CurrencyOf(JournalDataContainer container)
        {
            CurrencyInfo currency = new CurrencyInfo();
            currency.Load(container.CurrencyID != 0 ? container.CurrencyID : CompOther.Instance.HomeCurrencyID);
            return currency;
        }
    }

    public class APARDataModelMapper : DataModelMapper
    {
        public APARDataModelMapper(APARJournalModel model, BBDataModelMapperBridge bridge)
            : base(model, bridge)
        {
        }

        /// <summary>The customer of the entry an adjustment replaces.</summary>
        public int OriginalVenCusId { get; set; }

        /// <summary>The number of the entry an adjustment replaces.</summary>
        public string OriginalSourceNum { get; set; }

        public override bool LoadJournal(JournalDataContainer container)
        {
            APARJournalModel model = (APARJournalModel)Model;
            model.OriginalVenCusId = OriginalVenCusId;
            model.OriginalSourceNum = OriginalSourceNum;
            return base.LoadJournal(container);
        }
    }

    public class SalesDataModelMapper : APARDataModelMapper
    {
        public SalesDataModelMapper(SalesModel model, BBDataModelMapperBridge bridge)
            : base(model, bridge)
        {
        }

        /// <summary>Also works out the invoice's total: its lines and its taxes.</summary>
        public override bool LoadJournal(JournalDataContainer container)
        {
            InvoiceDataContainer invoice = (InvoiceDataContainer)container;
            double total = 0;
            foreach (DCSalDetailLine line in invoice.DCSalPurDetailLines)
            {
                total += line.Amount;
            }
            foreach (DCTaxTotalLine tax in invoice.DCTaxTotalLines)
            {
                total += tax.TaxAmount;
            }
            Bridge.TotalInvoiceAmount = new Money(total, CurrencyOf(container));
            return base.LoadJournal(container);
        }
    }

    public class ReceiptsDataModelMapper : APARDataModelMapper
    {
        public ReceiptsDataModelMapper(ReceiptModel model, BBDataModelMapperBridge bridge)
            : base(model, bridge)
        {
        }

        /// <summary>Also works out the deposit: what the receipt holds beyond the invoices it pays.</summary>
        public override bool LoadJournal(JournalDataContainer container)
        {
            ReceiptsDataContainer receipt = (ReceiptsDataContainer)container;
            double paid = 0;
            foreach (DCPmtRcptLine line in receipt.DCPmtRcptDetailLines)
            {
                paid += line.Amount;
            }
            Bridge.AutoCreatedDeposit = new Money(Math.Max(0, receipt.TotalAmount - paid), CurrencyOf(container));
            return base.LoadJournal(container);
        }
    }
}
