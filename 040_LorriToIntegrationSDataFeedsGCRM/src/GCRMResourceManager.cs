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
        case AbstractResourceKind.TradingAccounts:
          return (IFeedHandler) new GCRMTradingAccountFeedHandler();
        case AbstractResourceKind.SalesInvoices:
          return (IFeedHandler) new GCRMSalesInvoiceFeedHandler();
        case AbstractResourceKind.Receipts:
          return (IFeedHandler) new GCRMReceiptsFeedHandler();
        case AbstractResourceKind.TaxClasses:
          return (IFeedHandler) new GCRMTaxFeedHandler();
        default:
          throw new ArgumentException("Invalid ResourceKind.");
      }
    }
  }
}
