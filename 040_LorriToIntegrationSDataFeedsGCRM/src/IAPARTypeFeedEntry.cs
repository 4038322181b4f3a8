/*
 * Read-only members an inbound feed entry exposes: active flag, key, currency, date, gross total
 * and trading account schema.
 */
using System;
using Sage.DALRONO.RALNONO.Framework.Common;
using Sage.Common.Syndication;
using Simply.SData.Utility;

namespace LorriTo.Integration.SData.Feeds.GCRM
{
	public interface IAPARTypeFeedEntry
	{		
		bool active { get; }
		
		string Key { get; }

		string currency { get;}
		
		DateTime date { get; }
		
		decimal grossTotal { get; }

		tradingAccountTypeFeedEntrySchema tradingAccount { get; }


	}
}
