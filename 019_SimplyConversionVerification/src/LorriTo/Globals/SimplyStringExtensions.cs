namespace LorriTo.Globals
{
    /// <summary>
    /// Replaces the Simply tags of a resource string, as SimplyConstants.ReplaceSimplyTags does
    /// </summary>
    internal static class SimplyStringExtensions
    {
        public static string ReplaceSimplyTags(this string strToFix)
        {
            return SimplyConstants.ReplaceSimplyTags(strToFix);
        }
    }
}
