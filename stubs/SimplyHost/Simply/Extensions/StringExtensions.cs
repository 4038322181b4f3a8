// Stand-in for the host program's Simply.Extensions: the string extension the parts call.
namespace Simply.Extensions
{
    public static class StringExtensions
    {
        /// <summary>
        /// The first <paramref name="length"/> characters of the string (all of it when shorter).
        /// </summary>
        public static string Head(this string value, int length)
        {
            return value.Length <= length ? value : value.Substring(0, length);
        }
    }
}
