// Stand-in for the host accounting program's LorriTo.Domain.Entities.CustShp: a ship-to address of a
// customer, one of which may be its default. Table tCustShp.
using System;
using LorriTo.DataAccess.Support;
using LorriTo.Domain.Entities.Support;

namespace LorriTo.Domain.Entities
{
    [Serializable]
    [RowTable("tCustShp")]
    public class CustShpDHO : RowDHO
    {
        public int lCusId;
        public bool bDefault;
        public string sStreet1 = string.Empty;
        public string sStreet2 = string.Empty;
        public string sCity = string.Empty;
        public string sProvState = string.Empty;
        public string sCountry = string.Empty;
        public string sPostalZip = string.Empty;
    }

    public class CustShp : RowEntity<CustShpDHO>, IAddress
    {
        public int Id
        {
            get { return Row.lId; }
        }

        public int CustomerID
        {
            get { return Row.lCusId; }
            set { Set("CustomerID", ref Row.lCusId, value); }
        }

        public bool IsDefault
        {
            get { return Row.bDefault; }
            set { Set("IsDefault", ref Row.bDefault, value); }
        }

        public string Street1
        {
            get { return Row.sStreet1; }
            set { Set("Street1", ref Row.sStreet1, value); }
        }

        public string Street2
        {
            get { return Row.sStreet2; }
            set { Set("Street2", ref Row.sStreet2, value); }
        }

        public string City
        {
            get { return Row.sCity; }
            set { Set("City", ref Row.sCity, value); }
        }

        public string ProvState
        {
            get { return Row.sProvState; }
            set { Set("ProvState", ref Row.sProvState, value); }
        }

        public string Country
        {
            get { return Row.sCountry; }
            set { Set("Country", ref Row.sCountry, value); }
        }

        public string PostalZip
        {
            get { return Row.sPostalZip; }
            set { Set("PostalZip", ref Row.sPostalZip, value); }
        }
    }
}
