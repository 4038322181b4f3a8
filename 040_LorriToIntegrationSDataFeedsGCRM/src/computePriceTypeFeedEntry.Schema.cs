/*
 * Declares only the request and response name constants, and defines no properties of its own
 * beyond those of FeedEntry.
 */
using System;
using System.ComponentModel;
using System.Xml.Serialization;
using Sage.Common.Metadata;
using Sage.Common.Metadata.Model;
using Sage.Common.Syndication;

namespace LorriTo.Integration.SData.Feeds.GCRM
{
	[Browsable(false)]
	public class computePriceTypeFeedEntrySchema : FeedEntry
	{
		#region Property String Constants
		public const string Propertyrequest = "request";
		public const string Propertyresponse = "response";
		#endregion
		
		public computePriceTypeFeedEntrySchema()
		{
		}
	}
}
