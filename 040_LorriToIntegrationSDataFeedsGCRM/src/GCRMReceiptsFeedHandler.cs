/*
 * Serves receipts over SData as a journal feed, converting between receiptTypeFeedEntry and
 * ReceiptsCompositeModel through a private transformer held in m_transformer. To match a receipt
 * locally, GetResourceId first resolves the receipt's trading account and its first originating
 * invoice through the trading-account and sales-invoice handlers, and throws a dependency
 * exception when either is absent. SkipSync skips entries that list no originating document.
 * GetJournalModel loads a found resource id into a ReceiptModel, and 0 stands for no local
 * receipt.
 */
using System;
using System.Text;
using Sage.Common.Syndication;
using Sage.Integration.Messaging.Model;
using LorriTo.Domain.Entities;
using Simply.SData.Utility;
using Simply.Domain.Ledgers;
using Simply.Domain.Journals;
using Simply.Domain.Journals.DataMapping;
using Simply.Domain.Journals.APARJournals.APARSupport;
using Simply.Domain.Journals.APARJournals.ARJournals;
using Simply.Domain.Utility;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic.Sql;
using System.Data;
namespace LorriTo.Integration.SData.Feeds.GCRM
{
  public class GCRMReceiptsFeedHandler : JournalFeedHandler
  {
    public GCRMReceiptsFeedHandler()
    {
      // The transformer is built once per handler, and Transformer returns it for every
      // conversion.
      this.m_transformer = new GCRMReceiptsFeedHandler.JournalTransformer();
    }

    public override string DefaultConcreteResourceKind
    {
      get
      {
        return "receipts";
      }
    }

    public override string DefaultConcreteResource
    {
      get
      {
        return "receipt";
      }
    }

    public override IFeedEntryTransformer Transformer
    {
      get
      {
        return (IFeedEntryTransformer) this.m_transformer;
      }
    }

    public override bool LinkExisting
    {
      get
      {
        return false;
      }
    }

    /// <summary>
    /// Each factory overload binds the generic base helpers to receiptTypeFeedEntry; the overloads
    /// without a uri use the session's own Uri.
    /// </summary>
    public override IFeed CreateFeedInstance(ISDataSession session, RequestVerb verb, IFeed postFeed)
    {
      return base.CreateFeedInstance<receiptTypeFeedEntry>(session, session.Uri, verb, postFeed);
    }

    public override IFeedAutoPager CreateFeedAutoPager(ISDataSession session, RequestVerb verb, FeedEntry postFeedEntry)
    {
      return (IFeedAutoPager) new FeedAutoPager<receiptTypeFeedEntry>(session, session.Uri, verb, postFeedEntry);
    }

    public override FeedEntry CreateFeedEntryInstance(ISDataSession session, RequestVerb verb, FeedEntry postFeedEntry)
    {
      return base.CreateFeedEntryInstance<receiptTypeFeedEntry>(session, session.Uri, verb, postFeedEntry);
    }

    public override IFeed CreateFeedInstance(ISDataSession session, string uri, RequestVerb verb)
    {
      return base.CreateFeedInstance<receiptTypeFeedEntry>(session, uri, verb, (IFeed) null);
    }

    public override FeedEntry CreateFeedEntryInstance(ISDataSession session, string uri, RequestVerb verb)
    {
      return base.CreateFeedEntryInstance<receiptTypeFeedEntry>(session, uri, verb, (FeedEntry) null);
    }

    public override IFeedAutoPager CreateFeedAutoPager(ISDataSession session)
    {
      return (IFeedAutoPager) new FeedAutoPager<receiptTypeFeedEntry>(session, session.Uri);
    }

    /// <summary>
    /// Returns true when the entry lists no originating documents, so a receipt not tied to any
    /// invoice is not synchronised; the entry is expected to be a receiptTypeFeedEntry.
    /// </summary>
    public override bool SkipSync(FeedEntry feedEntry)
    {
      return (feedEntry as receiptTypeFeedEntry).originatorDocument.Length <= 0;
    }

    /// <summary>
    /// Finds the local receipt header id from the customer's ledger id and the entry key. Both
    /// dependency checks throw outside the try, so those exceptions always reach the caller. A
    /// lookup error is rethrown inside a transaction; outside one it goes to DomainExceptionHandler
    /// and the method returns 0.
    /// </summary>
    protected override int GetResourceId(FeedEntry feedEntry)
    {
      receiptTypeFeedEntry receiptTypeFeedEntry = feedEntry as receiptTypeFeedEntry;
      GCRMTradingAccountFeedHandler resourceHandler = new GCRMTradingAccountFeedHandler();
      TradingAccountCompositeModel accountCompositeModel = (TradingAccountCompositeModel) resourceHandler.FindLocalResourceByUUID((FeedEntry) receiptTypeFeedEntry.tradingAccount);
      if (accountCompositeModel == null)
      {
        // The receipt number shown in the error is reference2 cut to at most 20 characters. A
        // 26-character reference keeps its first 20, an 8-character one is kept whole, and a null
        // or empty one gives an empty string.
        string receiptNumber = string.Empty;
        if (!string.IsNullOrEmpty(receiptTypeFeedEntry.reference2))
          receiptNumber = receiptTypeFeedEntry.reference2.Substring(0, Math.Min(receiptTypeFeedEntry.reference2.Length, 20));
        // The NOT_FOUND_DETAIL template is filled with the localised customer label, so the
        // message names the missing dependency.
        string richText = string.Format(SimplyLanguage.Instance.GetString("NET_BBIntegration", "NOT_FOUND_DETAIL"), (object) SimplyLanguage.Instance.GetString("NET_BBIntegration", "SYNC_TYPE_CUSTOMER"));
        throw new SDataDependencyNotFoundException(receiptNumber, richText, SDataSyncInfo.SDataType.Unknown);
      }
      GCRMSalesInvoiceFeedHandler invoiceFeedHandler = new GCRMSalesInvoiceFeedHandler();
      // Only the first originating document is looked up; an empty array is handled the same way
      // as an invoice that is not found locally.
      SalesInvoiceCompositeModel invoiceComposite = receiptTypeFeedEntry.originatorDocument.Length > 0 ? (SalesInvoiceCompositeModel) invoiceFeedHandler.FindLocalResourceByUUID((FeedEntry) receiptTypeFeedEntry.originatorDocument[0]) : (SalesInvoiceCompositeModel) null;
      if (invoiceComposite == null)
      {
        string receiptNumber = string.Empty;
        if (!string.IsNullOrEmpty(receiptTypeFeedEntry.reference2))
          receiptNumber = receiptTypeFeedEntry.reference2.Substring(0, Math.Min(receiptTypeFeedEntry.reference2.Length, 20));
        string richText = string.Format(SimplyLanguage.Instance.GetString("NET_BBIntegration", "NOT_FOUND_DETAIL"), (object) SimplyLanguage.Instance.GetString("NET_BBIntegration", "SYNC_TYPE_INVOICE"));
        throw new SDataDependencyNotFoundException(receiptNumber, richText, SDataSyncInfo.SDataType.Unknown);
      }
      try
      {
        return new LorriTo.DataAccess.Custom.SDataDataService().GetReceiptHeaderIdFromNameAndRcptNumber(accountCompositeModel.Model.Ledger.ID, receiptTypeFeedEntry.Key);
      }
      catch (Exception error)
      {
        // Rethrowing inside a transaction lets the enclosing transaction see the failure instead
        // of carrying on with 0.
        if (SimplySystem.Instance.TransactionManager.InTransaction)
          throw;
        else
          DomainExceptionHandler.HandleException(error);
      }
      return 0;
    }

    protected override ModelDataMapper CreateModelDataMapper()
    {
      return (ModelDataMapper) new ReceiptsModelDataMapper((object) new ReceiptsDataContainer());
    }

    /// <summary>
    /// Returns null for 0, which is the value GetResourceId gives when the lookup failed.
    /// </summary>
    protected override JournalModel GetJournalModel(int resourceId)
    {
      if (resourceId == 0)
        return (JournalModel) null;
      ReceiptModel receiptModel = new ReceiptModel();
      ReceiptHeader receiptHeader = new ReceiptHeader(resourceId);
      // Both the header load and the journal lookup must succeed; otherwise the model's events are
      // unregistered before it is dropped and null is returned.
      if (receiptHeader.Load() && ((PaymentReceiptModel) receiptModel).LoadLookupJournal((object) receiptHeader, false, true))
        return (JournalModel) receiptModel;
      receiptModel.UnregisterEvents();
      return (JournalModel) null;
    }

    protected override SimplyCompositeModel CreateSimplyCompositeModel()
    {
      return (SimplyCompositeModel) new ReceiptsCompositeModel();
    }

    protected override int GetTableId()
    {
      return 223;
    }

    /// <summary>
    /// Same value as the literal 20 that GetResourceId uses to cut receipt numbers.
    /// </summary>
    public const int CNT_RCPTNUM_LENGTH = 20;
    private GCRMReceiptsFeedHandler.JournalTransformer m_transformer;

    /// <summary>
    /// Converts between receipt feed entries and ReceiptsCompositeModel in both directions.
    /// </summary>
    private class JournalTransformer : FeedEntryTransformer
    {
      public override SimplyCompositeModel CreateCompositeModel(FeedEntry entry)
      {
        receiptTypeFeedEntry receipt = entry as receiptTypeFeedEntry;
        // An entry with no payload produces no model; a payload that fails to convert is counted
        // as a failure for the model's record type and also yields null.
        if (!receipt.ContainsPayload)
          return (SimplyCompositeModel) null;
        ReceiptsCompositeModel account = this.CreateReceiptsCompositeModel(receipt);
        if (account.CreateCompositModelFromFeedEntry((FeedEntry) receipt))
          return (SimplyCompositeModel) account;
        SDataLogger.Instance.AddCount(account.GetRecordType(), false);
        return (SimplyCompositeModel) null;
      }

      public override FeedEntry CreateFeedEntry(SimplyCompositeModel model)
      {
        // The new entry is filled in place through the ref argument; the model is expected to be a
        // ReceiptsCompositeModel.
        receiptTypeFeedEntry receipt = new receiptTypeFeedEntry();
        (model as ReceiptsCompositeModel).CreateFeedEntryFromCompositModel(ref receipt);
        return (FeedEntry) receipt;
      }

      public ReceiptsCompositeModel CreateReceiptsCompositeModel(receiptTypeFeedEntry receipt)
      {
        return new ReceiptsCompositeModel();
      }
    }
  }
}
