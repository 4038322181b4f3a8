/*
 * Tells the host the community feature is off; other feature flags come from MyFeatureSupport
 * unchanged.
 */
using Evdavia.NET;
using Evdavia.NET.Types;
using Evdavia.NET.Integration.Interfaces;
using Evdavia.NET.Integration.Base;

using Simply.ResourcePool;


namespace LorriTo.BI.Integration
{
	internal class FeatureSupport : MyFeatureSupport
	{
		public override bool Community
		{
			get { return (false); }
		}

    }
}
