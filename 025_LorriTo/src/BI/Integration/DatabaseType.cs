/*
 * Supplies the fixed connection-type value that Bridge reports and that Eventing compares against
 * before connecting.
 */
using Evdavia.NET;
using Evdavia.NET.Types;
using Evdavia.NET.Integration.Interfaces;
using Evdavia.NET.Integration.Base;

namespace LorriTo.BI.Integration
{
	internal static class DatabaseType
	{
		public static eConnectionTypes MyDatabaseType
		{
			get { return ((eConnectionTypes)118); }
		}
	}
}
