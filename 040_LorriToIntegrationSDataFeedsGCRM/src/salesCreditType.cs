using Sage.DALRONO.RALNONO.Framework.BusinessLogic;
using Sage.Common.Syndication;
using System.Xml.Schema;

namespace LorriTo.Integration.SData.Feeds.GCRM
{
	/// <summary>
	/// Feed entry for the salesCreditType feed
	/// </summary>
	public class salesCreditTypeFeedEntry : salesCreditTypeFeedEntrySchema
	{
		/// <summary>
		/// Default Constructor
		/// </summary>
		public salesCreditTypeFeedEntry() : base()
		{
		}
	}
	/// <summary>
	/// Feed for the salesInvoiceLineType feed
	/// </summary>
	public class salesInvoiceLineTypeFeed : Feed<salesInvoiceLineTypeFeedEntry>
	{
		/// <summary>
		/// Default Constructor
		/// </summary>
		public salesInvoiceLineTypeFeed() : base() { }
	}
}
