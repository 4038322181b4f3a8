using Sage.Common.Syndication;
namespace LorriTo.Integration.SData.Feeds.GCRM
{
	/// <summary>
	/// Defines the strongly typed feed of salesInvoiceType entries.
	/// </summary>
	public class salesInvoiceTypeFeed : Feed<salesInvoiceTypeFeedEntry>
	{
		public salesInvoiceTypeFeed() 
		{  
		}
	}
}
