using System;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls {
    /// <summary>
    /// Acts as a mask edit box which provides a strongly-typed input and display class for numerics.
    /// </summary>
    public interface ISageNumericEdit<T> : ISageParsedTextBox<T> where T : struct, IComparable<T> {
        /// <summary>
        /// Gets or sets a strongly-typed minimum value for this control.
        /// </summary>
        T? MinValue { get; set; }
        /// <summary>
        /// Gets or sets a strongly-typed maximum number for this control.
        /// </summary>
        T? MaxValue { get; set; }
    }
}
