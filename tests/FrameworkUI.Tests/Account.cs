using Sage.DALRONO.RALNONO.Framework.BusinessLogic;
using Sage.DALRONO.RALNONO.Framework.DataTypes;

namespace FrameworkUI.Tests
{
    // a business object for the binding tests
    public class Account : ValidatingComponent
    {
        private decimal? m_balance;
        private bool m_closed;
        private string m_category;

        [ValidateDecimalRange(0, 1000)]
        public decimal? Balance
        {
            get { return m_balance; }
            set { PrePropertySet("Balance", m_balance, value); m_balance = value; PostPropertySet("Balance", value); }
        }

        public bool Closed
        {
            get { return m_closed; }
            set { PrePropertySet("Closed", m_closed, value); m_closed = value; PostPropertySet("Closed", value); }
        }

        public string Category
        {
            get { return m_category; }
            set { PrePropertySet("Category", m_category, value); m_category = value; PostPropertySet("Category", value); }
        }

        public override object Clone()
        {
            return MemberwiseClone();
        }
    }
}
