// Stand-in for the host accounting program's LorriTo.Common.MiscDll: its helper of numbers.
using System;

namespace LorriTo.Common
{
    public static partial class MiscDll
    {
        /// <summary>The value with the decimals past the given number dropped (not rounded).</summary>
        public static double DiscardDecs(double value, int decimals)
        {
            decimal scale = (decimal)Math.Pow(10, decimals);
            return (double)(decimal.Truncate((decimal)value * scale) / scale);
        }
    }
}
