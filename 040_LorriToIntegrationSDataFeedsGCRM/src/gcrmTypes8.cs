/*
 * Declares SData feed and entry classes for receipt lines, receipts and purchase returns, each
 * only calling its base constructor, plus a holder for the document a receipt originated from. The
 * holder keeps four typed document fields. Each typed setter clears all four, records which kind
 * was set in an enum tag, then stores the value. The untyped accessor switches on that tag to
 * return the matching field as a FeedEntry, so it reflects whichever setter ran last.
 */
using System;
using System.Linq.Expressions;
using System.Xml.Serialization;
using Sage.Common.Metadata;
using Sage.Common.Syndication;
namespace LorriTo.Integration.SData.Feeds.GCRM
{
    public class purchaseReturnTypeFeedEntry : purchaseReturnTypeFeedEntrySchema
    {
        public purchaseReturnTypeFeedEntry()
            : base()
        {
        }
    }
    /// <summary>
    /// Typed feed whose entries are receiptLineTypeFeedEntry instances; no members beyond the base.
    /// </summary>
    public class receiptLineTypeFeed : Sage.Common.Syndication.Feed<receiptLineTypeFeedEntry>
    {
        public receiptLineTypeFeed()
            : base()
        {
        }
    }
    public class receiptLineTypeFeedEntry : receiptLineTypeFeedEntrySchema
    {
        public receiptLineTypeFeedEntry()
            : base()
        {
        }
    }
    public class ReceiptOriginatorDocumentChoiceType
    {
        private salesInvoiceTypeFeedEntrySchema _salesInvoice;
        private salesOrderTypeFeedEntrySchema _salesOrder;
        private purchaseCreditTypeFeedEntrySchema _purchaseCredit;
        private purchaseReturnTypeFeedEntrySchema _purchaseReturn;
        [XmlIgnore()]
        public ReceiptOriginatorDocumentEnum ReceiptOriginatorDocumentChoice;
        [SMEObjectPropertyAttribute(Label = "Sales Invoice", Namespace = "http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement(Type = typeof(salesInvoiceTypeFeedEntrySchema), ElementName = "salesInvoice")]
        public virtual salesInvoiceTypeFeedEntrySchema salesInvoice
        {
            get
            {
                return (this._salesInvoice);
            }
            set
            {
                // Clearing first leaves at most one field non-null. For example, setting
                // salesOrder after salesInvoice nulls the invoice, so the accessor cannot return a
                // stale one.
                this.ClearMembers();
                this.ReceiptOriginatorDocumentChoice = ReceiptOriginatorDocumentEnum.salesInvoice;
                // A null value still clears the other fields and switches the tag, so
                // receiptOriginatorDocument then returns null.
                this._salesInvoice = value;
            }
        }
        [SMEObjectPropertyAttribute(Label = "Sales Order", Namespace = "http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement(Type = typeof(salesOrderTypeFeedEntrySchema), ElementName = "salesOrder")]
        public virtual salesOrderTypeFeedEntrySchema salesOrder
        {
            get
            {
                return (this._salesOrder);
            }
            set
            {
                this.ClearMembers();
                this.ReceiptOriginatorDocumentChoice = ReceiptOriginatorDocumentEnum.salesOrder;
                this._salesOrder = value;
            }
        }
        [SMEObjectPropertyAttribute(Label = "Purchase Credit", Namespace = "http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement(Type = typeof(purchaseCreditTypeFeedEntrySchema), ElementName = "purchaseCredit")]
        public virtual purchaseCreditTypeFeedEntrySchema purchaseCredit
        {
            get
            {
                return (this._purchaseCredit);
            }
            set
            {
                this.ClearMembers();
                this.ReceiptOriginatorDocumentChoice = ReceiptOriginatorDocumentEnum.purchaseCredit;
                this._purchaseCredit = value;
            }
        }
        [SMEObjectPropertyAttribute(Label = "Purchase Return", Namespace = "http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement(Type = typeof(purchaseReturnTypeFeedEntrySchema), ElementName = "purchaseReturn")]
        public virtual purchaseReturnTypeFeedEntrySchema purchaseReturn
        {
            get
            {
                return (this._purchaseReturn);
            }
            set
            {
                this.ClearMembers();
                this.ReceiptOriginatorDocumentChoice = ReceiptOriginatorDocumentEnum.purchaseReturn;
                this._purchaseReturn = value;
            }
        }
        /// <summary>
        /// XmlIgnore stops this base-typed view from being serialized a second time next to the
        /// four typed elements.
        /// </summary>
        [XmlIgnore()]
        public Sage.Common.Syndication.FeedEntry receiptOriginatorDocument
        {
            get
            {
                // Picks the field by the tag, not by which field is non-null. A tag outside the
                // four listed cases throws ArgumentOutOfRangeException.
                switch (this.ReceiptOriginatorDocumentChoice)
                {
                    case ReceiptOriginatorDocumentEnum.salesInvoice:
                        return this._salesInvoice;
                    case ReceiptOriginatorDocumentEnum.salesOrder:
                        return this._salesOrder;
                    case ReceiptOriginatorDocumentEnum.purchaseCredit:
                        return this._purchaseCredit;
                    case ReceiptOriginatorDocumentEnum.purchaseReturn:
                        return this._purchaseReturn;
                    default:
                        throw new ArgumentOutOfRangeException();
                }
            }
        }
        /// <summary>
        /// Called only from the setters. It resets the fields but not the tag, which each caller
        /// sets straight after.
        /// </summary>
        private void ClearMembers()
        {
            this._salesInvoice = null;
            this._salesOrder = null;
            this._purchaseCredit = null;
            this._purchaseReturn = null;
        }
    }
    /// <summary>
    /// Typed feed whose entries are receiptTypeFeedEntry instances.
    /// </summary>
    public class receiptTypeFeed : Sage.Common.Syndication.Feed<receiptTypeFeedEntry>
    {
        public receiptTypeFeed()
            : base()
        {
        }
    }
}
