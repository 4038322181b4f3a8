/*
 * Maps an abstract resource kind to a new GCRM feed handler: customers go to trading accounts, and
 * sales invoices, receipts and tax go to their own handlers.
 */
using Simply.SData.Utility;
using System;
namespace LorriTo.Integration.SData.Feeds.GCRM
{
  /// <summary>
  /// Creates instances of all Simply® GCRM feed handlers
  /// </summary>
  public class GCRMResourceManager : IContractResourceManager
  {
    public IFeedHandler CreateFeedHandler(AbstractResourceKind abstractResourceKind)
    {
      switch (abstractResourceKind)
      {
        case AbstractResourceKind.Customer:
          return (IFeedHandler) new GCRMTradingAccountFeedHandler();
        case AbstractResourceKind.SalesInvoice:
          return (IFeedHandler) new GCRMSalesInvoiceFeedHandler();
        case AbstractResourceKind.Receipt:
          return (IFeedHandler) new GCRMReceiptsFeedHandler();
        case AbstractResourceKind.Tax:
          return (IFeedHandler) new GCRMTaxFeedHandler();
        // Any other kind is rejected with an ArgumentException rather than returning null.
        default:
          throw new ArgumentException("Invalid ResourceKind.");
      }
    }
  }
}
