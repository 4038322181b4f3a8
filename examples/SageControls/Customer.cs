// The example's entity: a business object with validated properties that the form binds to.
using System;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic;
using Sage.DALRONO.RALNONO.Framework.DataTypes;

namespace SageControls
{
    public class Customer : ValidatingComponent
    {
        private string m_name = string.Empty;
        private decimal? m_creditLimit;
        private int? m_visits;
        private DateTime? m_nextCall;
        private string m_category;
        private bool m_active;

        [ValidateStringLength(MinLength = 1, MaxLength = 40)]
        public string Name
        {
            get { return m_name; }
            set { PrePropertySet("Name", m_name, value); m_name = value; PostPropertySet("Name", value); }
        }

        [ValidateDecimalRange(0, 100000)]
        public decimal? CreditLimit
        {
            get { return m_creditLimit; }
            set { PrePropertySet("CreditLimit", m_creditLimit, value); m_creditLimit = value; PostPropertySet("CreditLimit", value); }
        }

        public int? Visits
        {
            get { return m_visits; }
            set { PrePropertySet("Visits", m_visits, value); m_visits = value; PostPropertySet("Visits", value); }
        }

        public DateTime? NextCall
        {
            get { return m_nextCall; }
            set { PrePropertySet("NextCall", m_nextCall, value); m_nextCall = value; PostPropertySet("NextCall", value); }
        }

        public string Category
        {
            get { return m_category; }
            set { PrePropertySet("Category", m_category, value); m_category = value; PostPropertySet("Category", value); }
        }

        public bool Active
        {
            get { return m_active; }
            set { PrePropertySet("Active", m_active, value); m_active = value; PostPropertySet("Active", value); }
        }

        public override object Clone()
        {
            return MemberwiseClone();
        }

        public override string ToString()
        {
            return string.Format("{0}, credit limit {1}, {2} visits, next call {3:d}, {4}, {5}",
                Name, CreditLimit, Visits, NextCall, Category, Active ? "active" : "inactive");
        }
    }
}
