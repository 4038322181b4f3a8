/*
 * Holds what a transaction may need: merchant credentials, customer name and address, amount,
 * order number and the identifiers of an earlier transaction. The transaction classes read it
 * through their TransData property. Apart from the Name setter, every property is a plain field
 * accessor.
 */
using LorriTo.Common;
using Simply.Domain;

namespace Sage.DALRONO.RALNONO.AllaZo
{
    public class SPSTransactionData
    {
        // members
        private string m_merchantId;
        private string m_merchantKey;
        private string m_name;
        private string m_firstName;
        private string m_lastName;
        private string m_address;
        private string m_city;
        /// <summary>
        /// Backs the Province property; the sale and refund requests send it as the address State.
        /// </summary>
        private string m_state;
        private string m_country;
        private string m_postalCode;
        private string m_email;
        private string m_cardNum;
        /// <summary>
        /// A double, copied as is into the sale, refund and credit requests; void does not send it.
        /// </summary>
        private double m_amount;
        private string m_orderNumber;
        private string m_authCode;
        /// <summary>
        /// RefNum and TransID identify an earlier transaction. Void and credit send RefNum as
        /// VANReference, while TransID is the transaction ID for void, credit and status queries.
        /// </summary>
        private string m_refNum;
        private string m_transID;

        public SPSTransactionData()
        {
        }

        public string MerchantId
        {
            set { m_merchantId = value; }
            get { return m_merchantId; }
        }

        public string MerchantKey
        {
            set { m_merchantKey = value; }
            get { return m_merchantKey; }
        }

        public string Name
        {
            set 
            {
                // The name is stored, then passed along with the first and last name fields by
                // ref, so the call can overwrite both. A later FirstName or LastName assignment
                // replaces what it wrote.
                m_name = value;
                MiscDll.FindFirstLastName(m_name, ref m_firstName, ref m_lastName);
            }
            get { return m_name; }
        }

        public string FirstName
        {
            set { m_firstName = value; }
            get { return m_firstName; }
        }

        public string LastName
        {
            set { m_lastName = value; }
            get { return m_lastName; }
        }

        public string Address
        {
            set { m_address = value; }
            get { return m_address; }
        }

        public string City
        {
            set { m_city = value; }
            get { return m_city; }
        }

        public string Province
        {
            set { m_state = value; }
            get { return m_state; }
        }

        public string Country
        {
            set { m_country = value; }
            get { return m_country; }
        }

        public string PostalCode
        {
            set { m_postalCode = value; }
            get { return m_postalCode; }
        }

        public string Email
        {
            set { m_email = value; }
            get { return m_email; }
        }

        public string CreditCardNumber
        {
            set { m_cardNum = value; }
            get { return m_cardNum; }
        }

        public double Amount
        {
            set { m_amount = value; }
            get { return m_amount; }
        }

        public string OrderNumber
        {
            set { m_orderNumber = value; }
            get { return m_orderNumber; }
        }

        public string AuthCode
        {
            set { m_authCode = value; }
            get { return m_authCode; }
        }

        public string RefNum
        {
            set { m_refNum = value; }
            get { return m_refNum; }
        }

        public string TransID
        {
            set { m_transID = value; }
            get { return m_transID; }
        }
    }
}
