/*
 * Declares an empty class with no fields, state or behaviour.
 */
namespace LorriTo.Integration.SData.Feeds
{
    public class APARDiff
    {
        public APARDiff()
        {
        }
    }
}
