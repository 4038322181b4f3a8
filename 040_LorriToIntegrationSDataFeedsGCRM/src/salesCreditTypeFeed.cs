/*
 * Declares a feed of salesCreditTypeFeedEntry items that adds nothing beyond the generic Feed
 * base.
 */
using Sage.Common.Syndication;
using System.Xml.XPath;

namespace LorriTo.Integration.SData.Feeds.GCRM
{
 public class salesCreditTypeFeed : Feed<salesCreditTypeFeedEntry>
 {
  /// <summary>
  /// Constructor
  /// </summary>
  public salesCreditTypeFeed()
  {
  }
 }
}
