using System.Xml.Serialization;

namespace LorriTo.Integration.SData.Feeds.GCRM
{
    [XmlTypeAttribute(Namespace = "http://schemas.sage.com/crmErp/2008")]
    public enum ReceiptOriginatorDocumentEnum
	{
        salesInvoice,
        salesOrder,
        purchaseCredit,
        purchaseReturn
	}
}
