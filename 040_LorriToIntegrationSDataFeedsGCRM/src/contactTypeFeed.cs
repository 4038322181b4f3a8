/*
 * A syndication feed typed to contact entries, with no added members.
 */
namespace LorriTo.Integration.SData.Feeds.GCRM
{
	public class contactTypeFeed : Sage.Common.Syndication.Feed<contactTypeFeedEntry>
	{
		public contactTypeFeed()
		{
		}
	}
}
