using Sage.Common.Syndication;
namespace LorriTo.Integration.SData.Feeds.BillingBoss
{
  /// <summary>
  /// Thie defines a Feed from the SData protocol for the users resource.
  /// </summary>
  public class userTypeFeed : Feed<userTypeFeedEntry>
  {
  }
}
