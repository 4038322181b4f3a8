using System;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// Acts as a helper class for formatting numeric and date time strings, and provides methods to parse
    /// these objects.
    /// </summary>
    /// <typeparam name="T">The value type this parser parses.</typeparam>
    public interface ISageParser<T> where T : struct, IComparable<T> {
        /// <summary>
        /// Parses the input string to an object of the specified generic type.
        /// </summary>
        /// <exception cref="FormatException">Thrown if parsing fails.</exception>
        /// <returns>A class containing the numeric value of type T
        /// that the text represents. s returns null if text is null; otherwise,
        /// s equals the parsed value.</returns>
        T? Parse(string text, IFormatProvider formatInfo);
        /// <summary>
        /// Determines if an input string to an object of the specified generic type.
        /// </summary>
        /// <returns>True if the text can be converted. </returns>
        bool TryParse(string text, IFormatProvider formatInfo,
          out T? value);
        /// <summary>
        /// Formats the string according to the provided IFormatProvider.
        /// </summary>
        string Format(string formatSpecifier, T? value, IFormatProvider formatInfo);
    }
}
