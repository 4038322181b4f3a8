using Sage.Common.Syndication;
namespace LorriTo.Integration.SData.Feeds.GCRM
{
	/// <summary>
	/// Extends the base class for the salesInvoiceLineType SData feed entry.
	/// </summary>
	public class salesInvoiceLineTypeFeedEntry : salesInvoiceLineTypeFeedEntrySchema 
	{
		#region CTOR
		public salesInvoiceLineTypeFeedEntry ()
		{
		}
		#endregion
	}
}
