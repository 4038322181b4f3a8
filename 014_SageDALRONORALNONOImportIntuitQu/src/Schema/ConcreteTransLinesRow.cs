/*
 * Holds one transaction line row in memory as an ITransLinesRow: fourteen read-write properties,
 * each a plain wrapper over a private field with no validation, and CopyFrom, which overwrites all
 * fourteen from another ITransLinesRow. Entity, Line and Account are unsigned, while Key and
 * NextTransaction are signed, so values moved between the two groups need explicit casts.
 */
using System;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema
{
    public class ConcreteTransLinesRow : ITransLinesRow
    {
        /// <summary>
        /// Unsigned, so it cannot hold negative values; a cast from a negative Int32 in an
        /// unchecked context wraps, e.g. -1 becomes 4294967295.
        /// </summary>
        private UInt32 m_entity;

        public UInt32 Entity
        {
            get { return m_entity; }
            set { m_entity = value; }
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

        private UInt32 m_line;

        public UInt32 Line
        {
            get { return m_line; }
            set { m_line = value; }
        }

        private Int32 m_key;

        public Int32 Key
        {
            get { return m_key; }
            set { m_key = value; }
        }

        private Int32 m_nextTransaction;

        public Int32 NextTransaction
        {
            get { return m_nextTransaction; }
            set { m_nextTransaction = value; }
        }

        private string m_memo;

        public string Memo
        {
            get { return m_memo; }
            set { m_memo = value; }
        }

        private UInt32 m_account;

        public UInt32 Account
        {
            get { return m_account; }
            set { m_account = value; }
        }

        private string m_accountType;

        public string AccountType
        {
            get { return m_accountType; }
            set { m_accountType = value; }
        }

        /// <summary>
        /// Amount and NetAmount are decimal, so sums of currency values such as 0.10 + 0.20 give
        /// exactly 0.30 rather than a binary floating-point approximation.
        /// </summary>
        private decimal m_amount;

        public decimal Amount
        {
            get { return m_amount; }
            set { m_amount = value; }
        }

        private string m_entityType;

        public string EntityType
        {
            get { return m_entityType; }
            set { m_entityType = value; }
        }

        private string m_documentMain;

        public string DocumentMain
        {
            get { return m_documentMain; }
            set { m_documentMain = value; }
        }

        private string m_transactionType;

        public string TransactionType
        {
            get { return m_transactionType; }
            set { m_transactionType = value; }
        }

        private decimal m_netAmount;

        public decimal NetAmount
        {
            get { return m_netAmount; }
            set { m_netAmount = value; }
        }

        /// <summary>
        /// Copies all fourteen values from source in declaration order, writing fields directly so
        /// setter logic is bypassed; a null source throws NullReferenceException on the first read,
        /// leaving this row unchanged. An exception thrown by a later getter leaves the row partly
        /// overwritten.
        /// </summary>
        public void CopyFrom(ITransLinesRow source)
        {
            m_entity = source.Entity;
            m_date = source.Date;
            m_documentNumber = source.DocumentNumber;
            m_line = source.Line;
            m_key = source.Key;
            m_nextTransaction = source.NextTransaction;
            m_memo = source.Memo;
            m_account = source.Account;
            m_accountType = source.AccountType;
            m_amount = source.Amount;
            m_entityType = source.EntityType;
            m_documentMain = source.DocumentMain;
            m_transactionType = source.TransactionType;
            m_netAmount = source.NetAmount;
        }
    }
}
