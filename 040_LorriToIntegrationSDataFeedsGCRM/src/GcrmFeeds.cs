/*
 * Declares typed feeds for five kinds of record: cost centre, department, email, financial account
 * and financial period types. Each feed class closes the generic Feed over its own entry class.
 * Each entry class adds no members, so its fields come from its schema base class.
 */
using Sage.Common.Syndication;
using Sage.DALRONO.RALNONO.Framework;

namespace LorriTo.Integration.SData.Feeds.GCRM
{
	/// <summary>
	/// Fixing the generic argument here gives a concrete feed type for cost centre entries that can
	/// be named and created.
	/// </summary>
	public class costCentreTypeFeed : Sage.Common.Syndication.Feed<costCentreTypeFeedEntry>
	{
		public costCentreTypeFeed()
		{
		}
	}

	public class costCentreTypeFeedEntry : costCentreTypeFeedEntrySchema
	{
		public costCentreTypeFeedEntry()
		{
		}
	}

	public class departmentTypeFeed : Sage.Common.Syndication.Feed<departmentTypeFeedEntry>
	{
		public departmentTypeFeed()
		{
		}
	}

	public class departmentTypeFeedEntry : departmentTypeFeedEntrySchema
	{
		public departmentTypeFeedEntry()
		{
		}
	}

	public class emailTypeFeed : Sage.Common.Syndication.Feed<emailTypeFeedEntry>
	{
		public emailTypeFeed()
		{
		}
	}

	public class emailTypeFeedEntry : emailTypeFeedEntrySchema
	{
		public emailTypeFeedEntry()
		{
		}
	}

	public class financialAccountTypeFeed : Sage.Common.Syndication.Feed<financialAccountTypeFeedEntry>
	{
		public financialAccountTypeFeed()
		{
		}
	}

	public class financialAccountTypeFeedEntry : financialAccountTypeFeedEntrySchema
	{
		public financialAccountTypeFeedEntry()
		{
		}
	}

	public class financialPeriodTypeFeed : Sage.Common.Syndication.Feed<financialPeriodTypeFeedEntry>
	{
		public financialPeriodTypeFeed()
		{
		}
	}

	/// <summary>
	/// A new record kind follows the same pattern and needs both a feed class and an entry class.
	/// </summary>
	public class financialPeriodTypeFeedEntry : financialPeriodTypeFeedEntrySchema
	{
		public financialPeriodTypeFeedEntry()
		{
		}
	}

}
