/*
 * Names four document kinds as an enum, serialized as an XML type in the declared schema
 * namespace.
 */
using System.Xml.Serialization;

namespace LorriTo.Integration.SData.Feeds.GCRM
{
    [XmlTypeAttribute(Namespace = "http://schemas.crmerp.example/crmErp/2008")]
    public enum ReceiptOriginatorDocumentEnum
	{
        salesInvoice,
        salesOrder,
        purchaseCredit,
        purchaseReturn
	}
}
