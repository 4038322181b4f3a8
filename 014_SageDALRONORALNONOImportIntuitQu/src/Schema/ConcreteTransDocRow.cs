/*
 * Holds one transaction document row in memory as an ITransDocRow: eight read-write properties,
 * each a direct wrapper over its own private field with no checks, and CopyFrom, which overwrites
 * all eight fields from any other ITransDocRow so values from any implementation can be held in
 * this concrete type.
 */
using System;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema
{
    public class ConcreteTransDocRow : ITransDocRow
    {
        private Int32 m_key;

        public Int32 Key
        {
            get { return m_key; }
            set { m_key = value; }
        }

        private DateTime m_date;

        public DateTime Date
        {
            get { return m_date; }
            set { m_date = value; }
        }

        private string m_documentNumber;

        public string DocumentNumber
        {
            get { return m_documentNumber; }
            set { m_documentNumber = value; }
        }

        private Int32 m_firstTransaction;

        public Int32 FirstTransaction
        {
            get { return m_firstTransaction; }
            set { m_firstTransaction = value; }
        }

        private string m_memo;

        public string Memo
        {
            get { return m_memo; }
            set { m_memo = value; }
        }

        private Int32 m_firstLink;

        public Int32 FirstLink
        {
            get { return m_firstLink; }
            set { m_firstLink = value; }
        }

        private string m_transactionType;

        public string TransactionType
        {
            get { return m_transactionType; }
            set { m_transactionType = value; }
        }

        private Int32 m_currency;

        public Int32 Currency
        {
            get { return m_currency; }
            set { m_currency = value; }
        }

        /// <summary>
        /// Replaces every field with the matching value from source; source must not be null, since
        /// the first read of source.Key would throw NullReferenceException. Fields are written
        /// directly, so any check later added to a setter is skipped here.
        /// </summary>
        public void CopyFrom(ITransDocRow source)
        {
            m_key = source.Key;
            m_date = source.Date;
            m_documentNumber = source.DocumentNumber;
            m_firstTransaction = source.FirstTransaction;
            m_memo = source.Memo;
            m_firstLink = source.FirstLink;
            m_transactionType = source.TransactionType;
            m_currency = source.Currency;
        }
    }
}
