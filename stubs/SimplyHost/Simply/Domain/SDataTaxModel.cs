// Stand-in for the host accounting program's Simply.Domain.SDataTaxModel: a tax of the invoicing service
// (SDataTax) as the sync loads and saves it.
using LorriTo.Domain.Entities;
using Simply.Domain.Utility;

namespace Simply.Domain
{
    public class SDataTaxModel : GenericModel
    {
        private SDataTax m_tax = new SDataTax();

        public SDataTax SDTax
        {
            get { return m_tax; }
        }

        public bool LoadSDataTaxRecByID(int id)
        {
            SDataTax tax = new SDataTax();
            if (!tax.Load(id))
            {
                return false;
            }
            m_tax = tax;
            return true;
        }

        /// <summary>Saves the tax; a tax needs a name.</summary>
        public bool SaveModel()
        {
            if (string.IsNullOrEmpty(m_tax.Name))
            {
                SimplySystem.Instance.AlertInstance.StopAlert(new SimplyMessage(SimplyMessageId.CUSTOM, "Journal", "TAX_NAME_REQUIRED"));
                return false;
            }
            m_tax.Save();
            return true;
        }
    }
}
