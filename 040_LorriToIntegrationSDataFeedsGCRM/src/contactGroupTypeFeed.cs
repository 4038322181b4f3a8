/*
 * A syndication feed typed to contact group entries, with no added members.
 */
namespace LorriTo.Integration.SData.Feeds.GCRM
{
	public class contactGroupTypeFeed : Sage.Common.Syndication.Feed<contactGroupTypeFeedEntry>
	{
		public contactGroupTypeFeed()
		{
		}
	}
}
