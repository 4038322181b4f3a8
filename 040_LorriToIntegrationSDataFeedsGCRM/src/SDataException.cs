/*
 * Exception types for the feed code: a base type with an optional message, an abort type without a
 * message, and a dependency-not-found type that can also carry a customer string and a record type
 * for callers to read.
 */
using System;
using LorriTo.Common;
using Simply.SData.Utility;


namespace LorriTo.Integration.SData.Feeds.GCRM
{
    [Serializable()]
    public class SDataException : SimplyException
    {
        public SDataException(): base() { }
        public SDataException(string message): base(message) { }
    }
    
    [Serializable()]
    public class SDataAbortException : SDataException {
        public SDataAbortException() : base() { }
    }

    [Serializable()]
    public class SDataDependencyNotFoundException : SDataException
    {
        private string m_customer;
        private SDataSyncInfo.SDataType m_type;

        public SDataDependencyNotFoundException() : base() { }
        public SDataDependencyNotFoundException(string message ) : base(message) { }
        /// <summary>
        /// Chains to the message constructor first. The other constructors leave Customer null and
        /// Type at the enum's zero value.
        /// </summary>
        public SDataDependencyNotFoundException(string customer, string message, SDataSyncInfo.SDataType type)
            : this(message)
        {
            m_customer = customer;
            m_type = type;
        }

        public string Customer { get { return m_customer; } }
        public SDataSyncInfo.SDataType Type { get { return m_type; } }
    }
}
