using System;
using System.Globalization;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls {
    /// <summary>
    /// Acts as a parser that handles numeric conversions using a NumberStyle and an IFormatProvider
    ///for a numeric value of specified generic type.
    /// </summary>
    /// <typeparam name="T">The value type this parser parses.</typeparam>
    public interface ISageNumericParser<T> : ISageParser<T> where T : struct, IComparable<T> {
        /// <summary>
        /// Converts a string which represents a numeric value to its equivalent strongly-typed numeric form,
        /// given a NumberStyle and IFormatProvider.
        /// </summary>
        /// <exception cref="FormatException">Thrown if the conversion fails.</exception>
        /// <returns>A class containing the numeric value of type T
        /// that the text represents. s returns null if text is null; otherwise,
        /// s equals the parsed value.</returns>
        T? Parse(string text, NumberStyles numberStyles, IFormatProvider formatInfo);
        /// <summary>
        /// Determines if the string can be converted to its equivalent strongly-typed numeric form,
        /// given a NumberStyle and IFormatProvider.
        /// </summary>
        /// <returns>True if the text can be converted. </returns>
        bool TryParse(string text, NumberStyles numberStyles, IFormatProvider formatInfo, out T? value);
    }
}
