using System.Text;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
    /// <summary>
    /// String helpers used when baselining records and walking folders.
    /// </summary>
    public static class StringUtilities
    {
        /// <summary>
        /// The first <paramref name="length"/> characters of the value (all of it when shorter).
        /// </summary>
        public static string Head(string value, int length)
        {
            return value.Length <= length ? value : value.Substring(0, length);
        }

        public static string Head(StringBuilder value, int length)
        {
            return Head(value.ToString(), length);
        }
    }
}
