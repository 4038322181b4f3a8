using System.Xml.XPath;
using Sage.Common.Syndication;

namespace LorriTo.Integration.SData.Feeds.GCRM
{
 /// <summary>
 /// FeedEntry for GCRM BOD 'salesCreditLineTypeFeedEntry'
 /// </summary>
 public class salesCreditLineTypeFeedEntry : salesCreditLineTypeFeedEntrySchema
 {
  #region Constructor
  public salesCreditLineTypeFeedEntry()
  {
  }
  #endregion
 }
}
