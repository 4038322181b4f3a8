using System;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls {
    /// <summary>
    /// Provides textbox properties and methods for a control which accepts custom formatting and
    /// extended textbox properties with a strongly-typed parser for the child type.
    /// </summary>
    public interface ISageParsedTextBox<T> : ISageFormattedTextBox where T : struct, IComparable<T> {
        /// <summary>
        /// Holds the strongly-typed parser for the textbox.
        /// </summary>
        ISageParser<T> Parser {
            get; set;
        }
    }
}
