using Sage.Integration.Client;

namespace Simply.SData.Utility
{
    /// <summary>
    /// This enum type covered all resource kind for sData sync with desktop kind
    /// </summary>
    public enum AbstractResourceKind
    {
        /// <summary>
        /// Unknown type
        /// </summary>
        Unknown = 0,
        /// <summary>
        /// Customer and Item share the same resource kind and kept in one resource
        /// </summary>
        Customer,
        /// <summary>
        /// Invoice
        /// </summary>
        SalesInvoice,
        /// <summary>
        /// Receipt
        /// </summary>
        Receipt,
        /// <summary>
        /// Tax
        /// </summary>
        Tax
    }
}
